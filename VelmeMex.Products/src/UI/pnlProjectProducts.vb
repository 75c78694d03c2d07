' Shows and edits the product families a project holds, next to a tree view owned by the host.
' Selecting a node in that tree runs ShowTable, which fills the property grid and the two drawings
' and brings forward a model panel for the family. Each panel is cached by the family's panel key.
' Ribbon commands and the Delete key build lists of UndoableChange. Clipboard cut and paste of
' models does the same. All of these lists go through ExecuteChanges, which runs them as one
' Command, raises DataChanged and has the host reload the category's nodes. _currentTable and
' ActiveModelMainPanel are the state every action reads, and ShowTable is the only place that sets
' the panel.
Imports VelmeMex.Applications
Imports VelmeMex.Libraries
Imports VelmeMex.Undo
Imports VelmeMex.WindowsForms
Imports VelmeMex.WindowsForms.Toolsets
Imports VelmeMex.Serialization.WindowsForms
Imports Infragistics.Win.UltraWinGrid

Namespace UI
    ''' <summary>
    ''' The product families (model tables) a project holds, shown beside the project's own tree:
    ''' a table node of that tree ("T:" nodes whose Tag is the ModelTable, below "C:" category
    ''' nodes) shows its models, its properties and its drawing. The user adds families from the
    ''' libraries, resets a family to its library copy, or removes it when the host allows.
    ''' </summary>
    Public Class pnlProjectProducts
        Inherits UserControl
        Implements IDataChanger, IRaisesGenericEvent, IReceivesActions, IHasToolSet, IHasHelp, ILocalizable, IProductsContainer

        ' Named, as the saved splitter distances (ControlsSettings) are kept under the names of their path.
        Friend WithEvents splitTableData As New SplitContainer With {.Name = "splitTableData", .Tag = "savesize"}
        ''' <summary>
        ''' Panel1 holds the family's image. Panel2 holds splitter3D and the property grid, and the
        ''' grid is brought in front.
        ''' </summary>
        Friend WithEvents splitDrawings As New SplitContainer With {.Name = "splitDrawings"}
        ''' <summary>
        ''' Panel1 holds the dimension drawing.
        ''' </summary>
        Friend WithEvents splitter3D As New SplitContainer With {.Name = "splitter3D"}
        Friend WithEvents picDimensions As New PictureBox
        Friend WithEvents picImage As New PictureBox
        ''' <summary>
        ''' The host owns the tree. This panel only handles its AfterSelect and reads its
        ''' SelectedNode.
        ''' </summary>
        Private WithEvents _tree As System.Windows.Forms.TreeView
        Private WithEvents _xPropGrid As XPropertyGrid
        Private ReadOnly _project As IProjectWithProducts
        ''' <summary>
        ''' Set by ShowTable, cleared by RemoveTable and replaced by ResetTable. Every action, the
        ''' clipboard format and the tool states depend on it.
        ''' </summary>
        Private _currentTable As ModelTable
        ''' <summary>
        ''' Nothing until the first family is shown. After that it is always one of the panels held
        ''' in _mainPanels.
        ''' </summary>
        Private ActiveModelMainPanel As IModelMainPanel
        ''' <summary>
        ''' One panel per ModelMainPanelKey, created on first use and never removed. Families with
        ''' the same key share, and refill, the same panel.
        ''' </summary>
        Private ReadOnly _mainPanels As New Dictionary(Of String, IModelMainPanel)
        Private _clipSer As New ClipboardSerializer(Nothing)
        ''' <summary>
        ''' Created lazily by the Toolset property, so it is never read as Nothing through that
        ''' property.
        ''' </summary>
        Private _toolset As Toolset

        Public Event DataChanged As IDataChanger.DataChangedEventHandler Implements IDataChanger.DataChanged
        Public Event GenericEvent As IRaisesGenericEvent.GenericEventEventHandler Implements IRaisesGenericEvent.GenericEvent
        Public Event GetTool As IHasToolSet.GetToolEventHandler Implements IHasToolSet.GetTool
        Public Event UpdateVisualisedToolset As IHasToolSet.UpdateVisualisedToolsetEventHandler Implements IHasToolSet.UpdateVisualisedToolset
        Public Event DeleteRibbonGroupTools As IHasToolSet.DeleteRibbonGroupToolsEventHandler Implements IHasToolSet.DeleteRibbonGroupTools
        Public Event FocusRibbonTab As IHasToolSet.FocusRibbonTabEventHandler Implements IHasToolSet.FocusRibbonTab

        ''' <summary>
        ''' Asks the host whether a family may leave the project; lOK comes back False with the
        ''' reason when it may not (e.g. models of it are in use).
        ''' </summary>
        Public Event CanRemoveTable(table As ModelTable, ByRef lOK As Boolean, ByRef reason As ModelTable.CannotRemoveReason)

        ''' <summary>
        ''' A family was replaced by its library copy; the host adds to changes what else must follow
        ''' (the project's references to the old table and its models).
        ''' </summary>
        Public Event TableResetFromLibrary(oldTable As ModelTable, newTable As ModelTable, changes As List(Of UndoableChange))

        ''' <summary>
        ''' The tree and project are kept for the life of the panel. The top half of splitTableData
        ''' stays empty until ShowTable docks a model panel into it.
        ''' </summary>
        Public Sub New(tree As System.Windows.Forms.TreeView, project As IProjectWithProducts)
            _tree = tree
            _project = project
            Name = "pnlProjectProducts"

            splitTableData.Dock = DockStyle.Fill
            splitTableData.Orientation = Orientation.Horizontal
            splitDrawings.Dock = DockStyle.Fill
            splitter3D.Dock = DockStyle.Fill
            picImage.Dock = DockStyle.Fill
            picImage.SizeMode = PictureBoxSizeMode.Zoom
            picDimensions.Dock = DockStyle.Fill
            picDimensions.SizeMode = PictureBoxSizeMode.Zoom
            splitter3D.Panel1.Controls.Add(picDimensions)
            splitDrawings.Panel1.Controls.Add(picImage)
            splitDrawings.Panel2.Controls.Add(splitter3D)
            splitTableData.Panel2.Controls.Add(splitDrawings)
            Controls.Add(splitTableData)

            ' The grid is docked in the same panel as splitter3D. BringToFront puts it on top of
            ' that panel.
            _xPropGrid = New XPropertyGrid(Application.Current.Language, Nothing, True, True)
            splitDrawings.Panel2.Controls.Add(_xPropGrid.Control)
            _xPropGrid.Control.Dock = DockStyle.Fill
            _xPropGrid.Control.BringToFront()
        End Sub

#Region " Properties "

        ''' <summary>
        ''' The family of the selected node of the project tree, or Nothing.
        ''' </summary>
        Public ReadOnly Property CurrentTable As ModelTable Implements IProductsContainer.CurrentTable
            Get
                Return _currentTable
            End Get
        End Property

        ''' <summary>
        ''' The program's language, which the project's products are shown in.
        ''' </summary>
        Public ReadOnly Property Language As String Implements IProductsContainer.Language
            Get
                Return Application.Current.Language
            End Get
        End Property

        ''' <summary>
        ''' The getter reads the model from the active model panel. The setter shows the model's
        ''' family first, so that the right panel is active before the model is given to it. Nothing
        ''' is ignored.
        ''' </summary>
        Public Property CurrentModel As Model
            Get
                If ActiveModelMainPanel Is Nothing Then Return Nothing
                Return ActiveModelMainPanel.ActiveModel
            End Get
            Set(value As Model)
                If value Is Nothing Then Exit Property
                ShowTable(value.Table)
                If ActiveModelMainPanel IsNot Nothing Then ActiveModelMainPanel.ActiveModel = value
            End Set
        End Property

        Public ReadOnly Property Units As Units Implements IProductsContainer.Units
            Get
                Return _project.Units
            End Get
        End Property

        Public ReadOnly Property SelectedNode As TreeNode Implements IProductsContainer.SelectedNode
            Get
                Return _tree.SelectedNode
            End Get
        End Property

        ''' <summary>
        ''' Families in a project are never locked, unlike those in a library.
        ''' </summary>
        Private ReadOnly Property Locked As Boolean Implements IProductsContainer.Locked
            Get
                Return False
            End Get
        End Property

        ''' <summary>
        ''' Families of the project are edited in the project, never locked.
        ''' </summary>
        Private ReadOnly Property CanEdit As Boolean Implements IProductsContainer.CanEdit
            Get
                Return True
            End Get
        End Property

        Public ReadOnly Property HelpTopic As String Implements IHasHelp.HelpTopic
            Get
                ' With no family shown, a fixed topic is used. Otherwise the topic is picked by
                ' the family's category.
                If _currentTable Is Nothing Then Return "Libraries/products"
                Return Manager.Instance.HelpTopic(Manager.Instance.GetModelTableCategory(_currentTable))
            End Get
        End Property

        Public ReadOnly Property ResxFiles As List(Of String) Implements ILocalizable.ResxFiles
            Get
                Return New List(Of String)
            End Get
        End Property

        Public ReadOnly Property Toolset As Toolset Implements IHasToolSet.ToolSet
            Get
                ' Starts empty, so GetTool may return Nothing. EnableDisableTools skips those
                ' tools.
                If _toolset Is Nothing Then _toolset = New Toolset(New Toolset() {})
                Return _toolset
            End Get
        End Property

#End Region

#Region " Showing a family "

        ''' <summary>
        ''' A family node shows that family. A model node goes through the CurrentModel setter,
        ''' which shows its family and selects the model. Any other node leaves _currentTable as it
        ''' was. Tool states are recomputed in every case.
        ''' </summary>
        Private Sub _tree_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles _tree.AfterSelect
            If e.Node IsNot Nothing AndAlso TypeOf e.Node.Tag Is ModelTable Then
                ShowTable(CType(e.Node.Tag, ModelTable))
            ElseIf e.Node IsNot Nothing AndAlso TypeOf e.Node.Tag Is Model Then
                CurrentModel = CType(e.Node.Tag, Model)
            End If
            EnableDisableTools()
        End Sub

        ''' <summary>
        ''' A Nothing table clears _currentTable but leaves the grid, the pictures and the active
        ''' panel showing the previous family.
        ''' </summary>
        Private Sub ShowTable(table As ModelTable)
            _currentTable = table
            If table Is Nothing Then Exit Sub
            _xPropGrid.Initialize(table.TableVisibleProperties, True, True)
            _xPropGrid.Source = table
            picImage.Image = table.ImageBitmap
            picDimensions.Image = table.DimensionDrawingBitmap

            Dim key As String = table.ModelMainPanelKey
            ' The panel is created with Me as its container. Its events are hooked only here, at
            ' creation, so each panel's DataChanged and GenericEvent are forwarded once, however
            ' often it is shown again.
            If Not _mainPanels.ContainsKey(key) Then
                Dim pnl As IModelMainPanel = table.GetModelMainPanel(Me)
                _mainPanels.Add(key, pnl)
                Dim c As Control = CType(pnl, Control)
                splitTableData.Panel1.Controls.Add(c)
                c.Dock = DockStyle.Fill
                AddHandler pnl.DataChanged, AddressOf SubPanel_DataChanged
                If TypeOf pnl Is IRaisesGenericEvent Then AddHandler CType(pnl, IRaisesGenericEvent).GenericEvent, AddressOf SubPanel_GenericEvent
            End If
            ' For two families with the same key, showing the second finds the cached panel,
            ' brings it in front and calls Update on it, instead of creating a new one.
            ActiveModelMainPanel = _mainPanels(key)
            CType(ActiveModelMainPanel, Control).BringToFront()
            ActiveModelMainPanel.Update()
        End Sub

        ''' <summary>
        ''' Commands from model panels reach the host unchanged, with the panel as sender.
        ''' </summary>
        Private Sub SubPanel_DataChanged(cmd As Command, sender As Object)
            RaiseEvent DataChanged(cmd, sender)
        End Sub

        Private Sub SubPanel_GenericEvent(sender As Object, name As String, ByRef arg As Object)
            RaiseEvent GenericEvent(sender, name, arg)
        End Sub

        ''' <summary>
        ''' Edits in the property grid are reported with this panel as sender, not the grid.
        ''' </summary>
        Private Sub _xPropGrid_ChangedData(sender As XControl, cmd As Command, propertyItem As PropertiesGrid.PropData, boundObject As Object) Handles _xPropGrid.ChangedData
            RaiseEvent DataChanged(cmd, Me)
        End Sub

#End Region

#Region " Actions "

        ''' <summary>
        ''' addmodelstable picks families of the selected category in the libraries and adds them,
        ''' deletemodelstable removes the selected family, resetmodelstable replaces it with its
        ''' library copy, importfamily adds a family from a compressed ".libf" file (arg, or one the
        ''' user picks).
        ''' </summary>
        Public Function Action(cmd As String, Optional arg As Object = Nothing) As Boolean Implements IReceivesActions.Action
            ' Matching ignores case, and each action has two accepted names. Unknown commands go
            ' to the active model panel, and its result is returned without refreshing tools.
            ' Known commands return True even when they did nothing, for example on a cancelled
            ' dialog.
            Select Case cmd.ToLowerInvariant
                Case "addmodelstable", "addtable"
                    AddTables()
                Case "deletemodelstable", "removetable"
                    RemoveTable()
                Case "resetmodelstable", "resettable"
                    ResetTable()
                Case "importfamily"
                    ImportFamily(TryCast(arg, String))
                Case Else
                    If ActiveModelMainPanel IsNot Nothing Then Return ActiveModelMainPanel.Action(cmd, arg)
                    Return False
            End Select
            EnableDisableTools()
            Return True
        End Function

        Public Sub ProcessKeyStroke(lAlt As Boolean, lCtrl As Boolean, lShift As Boolean, KeyCode As Keys) Implements IReceivesActions.ProcessKeyStroke
            ' Only Delete without Ctrl or Alt, and only while the tree has focus. Shift is
            ' ignored.
            If KeyCode = Keys.Delete AndAlso Not lCtrl AndAlso Not lAlt AndAlso _tree.Focused Then RemoveTable()
        End Sub

        ''' <summary>
        ''' The category of the selected node ("C:" node, or the category of its family).
        ''' </summary>
        Private Function SelectedCategory(ByRef category As Categories) As Boolean
            ' Walks up from the selected node and stops at the first category node ("C:") or
            ' family node. For a model node under a family, the family node above it supplies the
            ' category. With no selection, or no such node up to the root, the result is False and
            ' category is left unset.
            Dim n As TreeNode = _tree.SelectedNode
            Do Until n Is Nothing
                If n.Name.StartsWith("C:") Then
                    ' The node's ID is taken as the Categories value.
                    category = CType(WindowsForms.Treeview.GetNodeID(n), Categories)
                    Return True
                End If
                If TypeOf n.Tag Is ModelTable Then
                    category = Manager.Instance.GetModelTableCategory(CType(n.Tag, ModelTable))
                    Return True
                End If
                n = n.Parent
            Loop
            Return False
        End Function

        ''' <summary>
        ''' Does nothing without a category or when the dialog is not confirmed. All the families
        ''' chosen become one command, so a single Undo takes them all out again.
        ''' </summary>
        Private Sub AddTables()
            Dim category As Categories
            If Not SelectedCategory(category) Then Exit Sub
            Using frm As New frmSelectLibProducts(_project.Units, frmSelectLibProducts.Modes.SelectTables, Application.Current.Language, category)
                If frm.ShowDialog() <> DialogResult.OK Then Exit Sub
                Dim changes As New List(Of UndoableChange)
                For Each t As ModelTable In frm.SelectedTables
                    changes.AddRange(Util.CheckForTableAndAdd(_project, t))
                Next
                ExecuteChanges(changes, "")
            End Using
        End Sub

        ''' <summary>
        ''' lOK starts True, so with no CanRemoveTable handler the family is always removed. A
        ''' handler that sets it False cancels the removal and shows its reason.
        ''' </summary>
        Private Sub RemoveTable()
            Dim t As ModelTable = _currentTable
            If t Is Nothing Then Exit Sub
            Dim lOK As Boolean = True
            Dim reason As ModelTable.CannotRemoveReason = ModelTable.CannotRemoveReason.None
            RaiseEvent CanRemoveTable(t, lOK, reason)
            If Not lOK Then
                MsgBox(SimpleLocalization.L("The family cannot be removed from the project: ", "Η οικογένεια δεν μπορεί να αφαιρεθεί από το έργο: ") & ReasonText(reason), MsgBoxStyle.Exclamation)
                Exit Sub
            End If
            Dim tables = _project.GetProductTables(Manager.Instance.GetModelTableCategory(t))
            ' The family is removed from the project's list for its own category, which is reached
            ' through IList so the change can be undone.
            Dim changes As New List(Of UndoableChange) From {UndoableChange.RemoveFromList(t, CType(tables, IList))}
            ' Cleared before running, so nothing refers to a family no longer in the project. The
            ' category still reaches ExecuteChanges, because the change carries the table.
            _currentTable = Nothing
            ExecuteChanges(changes, "")
        End Sub

        ''' <summary>
        ''' In words, why the host keeps a family in the project (the reasons its CanRemoveTable handler gives).
        ''' </summary>
        Private Shared Function ReasonText(reason As ModelTable.CannotRemoveReason) As String
            ' None and any reason not listed give an empty text, so the message ends after its
            ' colon.
            Select Case reason
                Case ModelTable.CannotRemoveReason.IsDefaultFamily
                    Return SimpleLocalization.L("it is the project's default family.", "είναι η προεπιλεγμένη οικογένεια του έργου.")
                Case ModelTable.CannotRemoveReason.IsUsedInProject
                    Return SimpleLocalization.L("models of it are used in the project.", "μοντέλα της χρησιμοποιούνται στο έργο.")
                Case ModelTable.CannotRemoveReason.Is400vMotors
                    Return SimpleLocalization.L("it is a family of motors rated 400 V or 230 V.", "είναι οικογένεια κινητήρων ονομαστικής τάσης 400 V ή 230 V.")
                Case ModelTable.CannotRemoveReason.IsUniqueFamilyLVGenerator
                    Return SimpleLocalization.L("it is the project's only family of low-voltage generator sets.", "είναι η μόνη οικογένεια ηλεκτροπαραγωγών ζευγών χαμηλής τάσης του έργου.")
                Case ModelTable.CannotRemoveReason.IsUniqueFamilyMVGenerator
                    Return SimpleLocalization.L("it is the project's only family of medium-voltage generator sets.", "είναι η μόνη οικογένεια ηλεκτροπαραγωγών ζευγών μέσης τάσης του έργου.")
                Case ModelTable.CannotRemoveReason.IsUniqueFamilyLVTransformer
                    Return SimpleLocalization.L("it is the project's only family of low-voltage transformers.", "είναι η μόνη οικογένεια μετασχηματιστών χαμηλής τάσης του έργου.")
                Case ModelTable.CannotRemoveReason.IsUniqueFamilyMVTransformer
                    Return SimpleLocalization.L("it is the project's only family of medium-voltage transformers.", "είναι η μόνη οικογένεια μετασχηματιστών μέσης τάσης του έργου.")
            End Select
            Return ""
        End Function

        ''' <summary>
        ''' Replaces the selected family by the copy of the library (the shipped one, else the user's) that has its guid.
        ''' </summary>
        Private Sub ResetTable()
            Dim oldTable As ModelTable = _currentTable
            If oldTable Is Nothing Then Exit Sub
            Dim category As Categories = Manager.Instance.GetModelTableCategory(oldTable)
            Dim [lib] As ProductsLibrary = Manager.Instance.GetCachedLibrary(category, LibraryType.ProductsLibary, _project.Units)
            Dim libTable As ModelTable = If([lib] Is Nothing, Nothing, [lib].GetProductTableByGuid(oldTable.guid))
            ' The user library is asked only when the shipped products library is missing or lacks
            ' the guid.
            If libTable Is Nothing Then libTable = Manager.Instance.GetCachedLibrary(category, LibraryType.User, _project.Units).GetProductTableByGuid(oldTable.guid)
            If libTable Is Nothing Then
                MsgBox(SimpleLocalization.L("The family is not in the library.", "Η οικογένεια δεν υπάρχει στη βιβλιοθήκη."), MsgBoxStyle.Exclamation)
                Exit Sub
            End If
            Dim tables = _project.GetProductTables(category)
            Dim changes As New List(Of UndoableChange) From {UndoableChange.RemoveFromList(oldTable, CType(tables, IList))}
            ' The library table is deep-copied so the project never shares objects with the cached
            ' library. The copy's guids are then set back so references by guid still resolve.
            ' Models are paired by index: copy model i takes library model i's guid.
            Dim newTable As ModelTable = Reflection.CopyUtil.GetCopy(libTable)
            newTable.guid = libTable.guid
            For i = 0 To libTable.Models.Count - 1
                newTable.Models(i).guid = libTable.Models(i).guid
            Next
            ' The removal and the addition sit in one change list, so Undo puts the old family
            ' back and takes the new one out in one step.
            changes.Add(UndoableChange.AddToList(newTable, CType(tables, IList), Nothing, "", -1))
            ' Handlers append their own changes, such as repointing references to the old table,
            ' before anything runs. This keeps the whole reset a single undo step.
            RaiseEvent TableResetFromLibrary(oldTable, newTable, changes)
            _currentTable = newTable
            ExecuteChanges(changes, "")
        End Sub

        ''' <summary>
        ''' An empty argument opens a file dialog. A cancelled dialog, a missing file or a file that
        ''' does not decompress ends without changes. Every family in the file is added through the
        ''' same check as families from the libraries.
        ''' </summary>
        Private Sub ImportFamily(filename As String)
            If String.IsNullOrEmpty(filename) Then
                filename = Applications.WindowsForms.Dialogs.SelectFile(SimpleLocalization.L("Import BIM family", "Εισαγωγή ΒΙΜ οικογένειας"), "", "Lib Files (*.libf)|*.libf", "")
            End If
            If String.IsNullOrEmpty(filename) OrElse Not IO.File.Exists(filename) Then Exit Sub
            Dim family As ProductsLibrary = ProductsLibrary.DecompressLibrary(filename, _project.Units)
            If family Is Nothing Then Exit Sub
            Dim changes As New List(Of UndoableChange)
            For Each t As ModelTable In family.Tables
                changes.AddRange(Util.CheckForTableAndAdd(_project, t))
            Next
            ExecuteChanges(changes, "")
        End Sub

        ''' <summary>
        ''' Runs the changes as one command. Where it adds or removes a family, the host reloads the
        ''' family nodes of its category ("reloadtablenodes") after it, its undo and its redo.
        ''' </summary>
        Private Sub ExecuteChanges(changes As List(Of UndoableChange), description As String)
            ' An empty list runs nothing and raises no DataChanged. A plain copy of models relies
            ' on this.
            If changes.Count = 0 Then Exit Sub
            Dim cmd As New Command(changes, description, Nothing, Nothing)
            ' The first change whose object is a family chooses the category to reload. In a reset
            ' that is the old table, listed first. Changes that move only models find no table, so
            ' no reload is asked for.
            Dim table = changes.Select(Function(c) c.DataObject).OfType(Of ModelTable).FirstOrDefault
            If table IsNot Nothing Then cmd.WithAfterDoUndoRedoAction(Sub() RaiseEvent GenericEvent(Me, "reloadtablenodes", Manager.Instance.GetModelTableCategory(table)))
            cmd.Execute()
            RaiseEvent DataChanged(cmd, Me)
        End Sub

        Public Sub EnableDisableTools()
            Dim category As Categories
            Dim hasCategory As Boolean = SelectedCategory(category)
            ' Adding needs only a category. Resetting and deleting need a shown family.
            For Each key In {"AddModelsTable", "ResetModelsTable", "DeleteModelsTable"}
                Dim t = Toolset.GetTool(key)
                If t Is Nothing Then Continue For
                t.Enabled = If(key = "AddModelsTable", hasCategory, _currentTable IsNot Nothing)
            Next
        End Sub

        Public Sub UpdateMyToolset(ToolKey As String, e As ToolStateChangedEventArgs) Implements IHasToolSet.UpdateMyToolset
            Toolset.UpdateToolState(ToolKey, e)
        End Sub

        ''' <summary>
        ''' Shows the current family again, so its property captions come in the new language.
        ''' </summary>
        Public Sub Localize(Language As String) Implements ILocalizable.Localize
            If _currentTable IsNot Nothing Then ShowTable(_currentTable)
        End Sub

#End Region

#Region " IProductsContainer "

        Private Function GetLibraryNode(node As TreeNode) As TreeNode Implements IProductsContainer.GetLibraryNode
            Return Nothing
        End Function

        Private Function NodeLocked(node As TreeNode) As Boolean Implements IProductsContainer.NodeLocked
            Return False
        End Function

        ''' <summary>
        ''' For a category member named X this gives "LibXModels". Models therefore paste only into
        ''' a family of the same category, and with no family shown there is no format.
        ''' </summary>
        Private Function ClipboardFormat() As String
            If _currentTable Is Nothing Then Return ""
            Return "Lib" & Manager.Instance.GetModelTableCategory(_currentTable).ToString() & "Models"
        End Function

        ''' <summary>
        ''' Takes the selected grid rows that hold models. The data goes on the clipboard before the
        ''' removals run, and a cut turns the removals into one undoable command.
        ''' </summary>
        Public Sub ClipboardCopyModels(lcut As Boolean, GridModels As UltraGrid, _xModels As XGrid) Implements IProductsContainer.ClipboardCopyModels
            If _currentTable Is Nothing Then Exit Sub
            Dim models As New List(Of VelmeMex.DataTypes.ISerializable)
            Dim changes As New List(Of UndoableChange)
            For Each row As UltraGridRow In GridModels.Selected.Rows
                If row.IsDataRow AndAlso TypeOf row.ListObject Is Model Then
                    models.Add(CType(row.ListObject, Model))
                    If lcut Then changes.Add(UndoableChange.RemoveFromList(row.ListObject, _currentTable.Models))
                End If
            Next
            ' With no model among the selected rows, the active row is used on its own.
            If models.Count = 0 AndAlso GridModels.ActiveRow IsNot Nothing AndAlso TypeOf GridModels.ActiveRow.ListObject Is Model Then
                models.Add(CType(GridModels.ActiveRow.ListObject, Model))
                If lcut Then changes.Add(UndoableChange.RemoveFromList(GridModels.ActiveRow.ListObject, _currentTable.Models))
            End If
            If models.Count = 0 Then Exit Sub
            ' lcut is stored with the data, and on paste it comes back through forceadmin.
            _clipSer.SendToClipboardWithinClipboardData(ClipboardFormat(), models, lcut)
            ExecuteChanges(changes, "")
            ' The models grid is refreshed only when a cut removed rows.
            If changes.Count > 0 Then _xModels.Update()
        End Sub

        Public Sub ClipboardPasteModels(_xModels As XGrid) Implements IProductsContainer.ClipboardPasteModels
            If Not HaveModelsForPaste() Then Exit Sub
            Dim forceadmin As Boolean = False
            ' forceadmin is set by the serializer when reading, and is True for data that was cut.
            Dim models As IList(Of Model) = _clipSer.GetListOfObjectsFromClipboardData(Of Model)(ClipboardFormat(), forceadmin)
            If models Is Nothing Then Exit Sub
            ' A cut that Undo has put back is pasted as a copy.
            If forceadmin AndAlso models.Any(Function(m) _project.GetProductTables(Manager.Instance.GetModelTableCategory(_currentTable)).Any(Function(t) t.GetModel(m.guid) IsNot Nothing)) Then forceadmin = False : models = Reflection.CopyUtil.GetCopy(models)
            Dim changes As New List(Of UndoableChange)
            For Each m As Model In models
                ' Copies get new names, so "Pump A" pastes as "Copy of Pump A". Moved models keep
                ' their names.
                If Not forceadmin Then m.Name = "Copy of " & m.Name
                changes.Add(UndoableChange.AddToList(m, _currentTable.Models))
            Next
            ExecuteChanges(changes, "")
            _xModels.Update()
            ' After a cut is pasted the clipboard is emptied, so the moved models can be pasted
            ' only once.
            If forceadmin Then Clipboard.Clear()
        End Sub

        ''' <summary>
        ''' Needs a shown family and clipboard data in that family's category format.
        ''' </summary>
        Public Function HaveModelsForPaste() As Boolean Implements IProductsContainer.HaveModelsForPaste
            If _currentTable Is Nothing Then Return False
            Return VelmeMex.WindowsForms.Util.ClipboardContainsData(ClipboardFormat())
        End Function

#End Region

    End Class
End Namespace
