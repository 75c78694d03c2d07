' Drives the product library panels and the project's General panel the way a user would, then
' checks the families, models, headings, sketches and undo commands that result. The panels are
' pnlLibProducts and pnlHeatingGeneral. Tree nodes are selected, menu entries are fired through
' Action or PerformClick, and cells are edited through the DataGridView side of the Infragistics
' grids. Many tests gather the Undo.Command objects raised by DataChanged in a list, so they can
' count one command per edit and unexecute it. Tests that change the cached user library or its
' tables put it back in Finally blocks, because the cache outlives each test. Panels that need
' layout, focus or painting are first docked on a form that is shown.
Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports VelmeMex.Applications
Imports VelmeMex.Applications.MainForms
Imports VelmeMex.Heating.Products
Imports VelmeMex.Heating.Products.UI
Imports VelmeMex.Products
Imports VelmeMex.Products.UI
Imports VelmeMex.Tests
Imports VelmeMex.TSystem
Imports VectorDraw.Professional.vdPrimaries

<TestClass()>
Public Class ProductForms

    <ClassInitialize()>
    Public Shared Sub Initialize(ByVal tc As TestContext)
        ' Runs once before the class's tests; later tests reuse the test bed's current project and
        ' main form.
        TestBed.Initialize(tc, True)
    End Sub

    <TestMethod()>
    Public Sub InstantiateForms()
        ' Only builds the accessories selection form over the test bed's current project; the test
        ' fails only if construction throws.
        Dim frmSelectAccessories As New VelmeMex.Products.UI.frmSelectProjectProducts(Categories.Accessories, TestBed.Current.project)
    End Sub

    <TestMethod()>
    Public Sub RadiatorsWizard()
        Dim [lib] As New RadiatorTable
        ' Builds the radiator wizard over a new, empty radiator table and a new Units object;
        ' nothing is asserted beyond construction.
        Dim frm As New VelmeMex.Heating.Products.UI.frmRadiatorWizard([lib], New VelmeMex.Units())
    End Sub

    <TestMethod()>
    Public Sub pnlHeatPumpModel()
        Dim pnl As New VelmeMex.Heating.Products.UI.pnlHeatPumpModelSpecific(New VelmeMex.Units())
    End Sub

    <TestMethod()>
    Public Sub pnlRadiatorModel()
        ' The radiator models panel is built around a library products panel limited to the
        ' radiator category.
        Dim pnlSpecific As New VelmeMex.Products.UI.pnlLibProducts({Categories.Radiators}, "")
        Dim pnl As New VelmeMex.Heating.Products.UI.pnlRadiatorModels(pnlSpecific)
    End Sub

    <TestMethod()>
    Public Sub pnlPipingModels_GridHeadings()
        ' The pipe, manifold and pump families' models grid reads its column headings from the panels' strings.
        Using pnl As New VelmeMex.Products.UI.pnlLibProducts({Categories.RigidPipes}, "")
            ' Selecting the first node tagged with a ModelTable shows that family's models grid;
            ' First throws, failing the test, if the rigid pipe category has no family.
            pnl.MyTree.SelectedNode = VelmeMex.WindowsForms.Treeview.GetAllNodes(pnl.MyTree.Tree).First(Function(n) TypeOf n.Tag Is ModelTable)
            ' Find with True searches all descendants, so the grid is found however deep the panel
            ' nests it; the index throws if there is none.
            Dim grid = CType(pnl.Controls.Find("GridModels", True)(0), Infragistics.Win.UltraWinGrid.UltraGrid)
            Assert.AreEqual("Name", grid.DisplayLayout.Bands(0).Columns("Name").Header.Caption)
        End Using
    End Sub

    <TestMethod()>
    Public Sub pnlHeatingModels_GridHeadings()
        ' Every heating family's models grid heads each column its table lists, but the button columns.
        Dim blank As New List(Of String), heads As New Dictionary(Of String, String)
        ' The manager's categories are joined with every heating category group, flattened; Union
        ' drops duplicates, so a category found in both lists is passed only once.
        Dim cats = Manager.Instance.ProductCategories.Union(VelmeMex.Heating.Products.ManagerHeating.ProductCategoriesGroups.Values.SelectMany(Function(l) l)).ToArray
        Using pnl As New VelmeMex.Products.UI.pnlLibProducts(cats, "")
            Dim seen As New HashSet(Of String)
            For Each nd In VelmeMex.WindowsForms.Treeview.GetAllNodes(pnl.MyTree.Tree).Where(Function(n) TypeOf n.Tag Is ModelTable)
                ' Column keys starting with UNBOUND_ are left out of the check.
                Dim cols = CType(nd.Tag, ModelTable).ModelVisibleProperties.Where(Function(c) Not c.StartsWith("UNBOUND_")).ToList
                ' Families whose visible column keys join to the same text were already checked,
                ' so HashSet.Add returns False and the family is skipped; for example, two
                ' radiator tables that both list Name|Height share a single pass.
                If Not seen.Add(String.Join("|", cols)) Then Continue For
                pnl.MyTree.SelectedNode = nd
                ' The table's models panel is brought to the front of the models tab.
                Dim grid = CType(pnl.Controls.Find("tabModels", True)(0).Controls(0).Controls.Find("GridModels", True)(0), Infragistics.Win.UltraWinGrid.UltraGrid)
                For Each c In cols
                    ' Only the caption's first line is tested, as the words come before the first
                    ' line break and the unit after it; a caption of vbNewLine & " [kg/m] " has an
                    ' empty first line and is recorded as blank, with the table's type name and
                    ' the column key.
                    If grid.DisplayLayout.Bands(0).Columns(c).Header.Caption.Split({vbNewLine}, StringSplitOptions.None)(0).Trim = "" Then blank.Add(nd.Tag.GetType.Name & " " & c)
                    ' The last caption seen for each key is kept, so a key shared by several
                    ' families holds the caption of the last family checked.
                    heads(c) = grid.DisplayLayout.Bands(0).Columns(c).Header.Caption
                Next
            Next
        End Using
        ' Distinct removes repeats of the same type and column, and the joined list must be empty,
        ' so a failure message names every blank heading at once.
        Assert.AreEqual("", String.Join(", ", blank.Distinct))
        ' Port 1 is named as the other ports are; the pipes' weight per metre, which has no unit of its own, shows kg/m as the other units show.
        Assert.AreEqual("Port 1 DN|Port 1 DN units", heads("Port1.DNViewValue") & "|" & heads("Port1.DNViewUnits"))
        ' The expected caption puts the words on the first line and the bracketed unit, padded
        ' with spaces, on the second.
        Assert.AreEqual("Weight per metre" & vbNewLine & " [kg/m] ", heads("Kg_per_m"))
    End Sub

    <TestMethod()>
    Public Sub pnlPumpModel_SpeedCurves()
        ' The Pump tab of the circulator pumps draws the selected model's speed curves.
        Using pnl As New VelmeMex.Products.UI.pnlLibProducts({Categories.CirculatorPumps}, "")
            pnl.MyTree.SelectedNode = VelmeMex.WindowsForms.Treeview.GetAllNodes(pnl.MyTree.Tree).First(Function(n) TypeOf n.Tag Is ModelTable)
            ' The model is picked by name; First throws if the shipped circulator pump family has
            ' no model of that name.
            Dim pump = CType(pnl.MyTree.SelectedNode.Tag, ModelTable).Models.First(Function(m) m.Name = "Circulator 25-40 180")
            ' Setting CurrentModel is what hands the model to the pump specific panel, which draws
            ' from it.
            pnl.CurrentModel = pump
            ' Single requires exactly one pump specific panel anywhere under the library panel,
            ' however deep.
            Dim pumpPanel = ControlTester.GetAllChildControlsFlattened(pnl).OfType(Of VelmeMex.Piping.Products.UI.pnlPumpModelSpecific).Single
            Dim vd = ControlTester.GetAllChildControlsFlattened(pumpPanel).OfType(Of VectorDraw.Professional.Control.VectorDrawBaseControl).Single
            ' A non-empty bounding box of the drawing's entities shows that something was drawn
            ' for the model.
            Assert.IsFalse(vd.ActiveDocument.Model.Entities.GetBoundingBox.IsEmpty)
        End Using
    End Sub

    <TestMethod()>
    Public Sub pnlRadiatorModel_SketchInMetres()
        ' A radiator picked in the library's models grid is sketched at its size in metres (22/300/1200: 0.3 m high, with its port arrows under 1 m), not its mm taken as metres.
        Using pnl As New VelmeMex.Products.UI.pnlLibProducts({Categories.Radiators}, "")
            pnl.MyTree.SelectedNode = VelmeMex.WindowsForms.Treeview.GetAllNodes(pnl.MyTree.Tree).First(Function(n) TypeOf n.Tag Is ModelTable)
            ' The radiator is found by its name 22/300/1200; First throws if the first radiator
            ' family lacks it.
            pnl.CurrentModel = CType(pnl.MyTree.SelectedNode.Tag, ModelTable).Models.First(Function(m) m.Name = "22/300/1200")
            Dim vd = CType(pnl.Controls.Find("vd", True).Single, VectorDraw.Professional.Control.VectorDrawBaseControl)
            Dim box = vd.ActiveDocument.Model.Entities.GetBoundingBox
            ' The box's Thickness must stay under 1; taking millimetres as metres, the 300 mm
            ' height alone would give 300. The thickness is passed as the message, so a failure
            ' shows the size found.
            Assert.IsTrue(box.Thickness < 1, box.Thickness.ToString)
        End Using
    End Sub

    <TestMethod()>
    Public Sub pnlAirDiffuserModel_TechnicalData()
        ' The air diffusers' model tab is handed its table with the model, and lists the model's technical data under headings in words.
        Using pnl As New VelmeMex.Products.UI.pnlLibProducts({Categories.AirDiffusers}, "")
            pnl.MyTree.SelectedNode = VelmeMex.WindowsForms.Treeview.GetAllNodes(pnl.MyTree.Tree).First(Function(n) TypeOf n.Tag Is ModelTable)
            ' The first model of the first air diffuser family is used, and its technical data
            ' must give at least one grid row.
            pnl.CurrentModel = CType(pnl.MyTree.SelectedNode.Tag, ModelTable).Models.First
            Dim diffuserPanel = ControlTester.GetAllChildControlsFlattened(pnl).OfType(Of VelmeMex.Heating.Products.UI.pnlAirDiffuserModelSpecific).Single
            Dim grid = ControlTester.GetAllChildControlsFlattened(diffuserPanel).OfType(Of Infragistics.Win.UltraWinGrid.UltraGrid).First(Function(g) g.Name = "GridTechnicalData")
            Assert.IsTrue(grid.Rows.Count > 0)
            ' Each heading and group heading names its column in words above its symbol and unit.
            Dim blank = grid.DisplayLayout.Bands(0).Columns.Cast(Of Infragistics.Win.UltraWinGrid.UltraGridColumn).Where(Function(c) Not c.Hidden AndAlso c.Header.Caption.Split({vbNewLine}, StringSplitOptions.None)(0).Trim = "").Select(Function(c) c.Key).
                Concat(grid.DisplayLayout.Bands(0).Groups.Cast(Of Infragistics.Win.UltraWinGrid.UltraGridGroup).Where(Function(g) g.Header.Caption.Trim = "").Select(Function(g) g.Key))
            ' Blank column keys and blank group keys are joined into one list, so one assertion
            ' reports both kinds; hidden columns are skipped, and groups are tested on their whole
            ' caption.
            Assert.AreEqual("", String.Join(", ", blank))
            ' The expected caption shows the layout: words, then the symbol in brackets, then the
            ' unit padded with spaces, each on its own line.
            Assert.AreEqual("Throw to 0.5 m/s" & vbNewLine & "(T,05)" & vbNewLine & " [m] ", grid.DisplayLayout.Bands(0).Columns("T_05").Header.Caption)
        End Using
    End Sub

    <TestMethod()>
    Public Sub pnlAirDiffuserModel_TechnicalDataEdit_OneUndoableChange()
        ' A sound power level typed in the model specific data of a user's air diffuser reaches the library as one undoable change.
        Using pnl As New VelmeMex.Products.UI.pnlLibProducts({Categories.AirDiffusers}, "") With {.Dock = DockStyle.Fill}, f As New Form With {.ClientSize = New Size(1200, 800)}
            ' The panel fills a shown 1200 by 800 form, so its grids are laid out and have handles
            ' before a cell is edited.
            f.Controls.Add(pnl) : f.Show()
            Dim cmds As New List(Of VelmeMex.Undo.Command)
            ' The handler only records each command, so the test can count them, undo one, and
            ' unexecute the rest in Finally.
            AddHandler pnl.DataChanged, Sub(c As VelmeMex.Undo.Command, sender As Object) cmds.Add(c)
            pnl.MyTree.SelectedNode = VelmeMex.WindowsForms.Treeview.GetAllNodes(pnl.MyTree.Tree).First(Function(n) TypeOf n.Tag Is ModelTable)
            ' The first shipped family is copied here, then pasted below into a new manufacturer
            ' of the user library, because shipped families take no edits.
            pnl.Action("CopyModelsTable")
            ' The user library's node is found by its key, made of "L:" and the numeric value of
            ' LibraryType.User.
            pnl.MyTree.SelectedNode = pnl.MyTree.Nodes(0).Nodes("L:" & CInt(VelmeMex.Libraries.LibraryType.User))
            ' Every command raised from here on, the new manufacturer and the paste included, is
            ' undone in Finally.
            Try
                pnl.Action("cmnuNewManufacturer")
                pnl.Action("PasteModelsTable")
                ' Single requires exactly one family in the whole tree whose name starts with
                ' "Copy of ", which is the pasted one.
                pnl.MyTree.SelectedNode = VelmeMex.WindowsForms.Treeview.GetAllNodes(pnl.MyTree.Tree).Single(Function(n) TypeOf n.Tag Is ModelTable AndAlso CType(n.Tag, ModelTable).Name.StartsWith("Copy of "))
                pnl.CurrentModel = CType(pnl.MyTree.SelectedNode.Tag, ModelTable).Models.First
                Dim diffuserPanel = ControlTester.GetAllChildControlsFlattened(pnl).OfType(Of VelmeMex.Heating.Products.UI.pnlAirDiffuserModelSpecific).Single
                Dim grid = ControlTester.GetAllChildControlsFlattened(diffuserPanel).OfType(Of Infragistics.Win.UltraWinGrid.UltraGrid).First(Function(g) g.Name = "GridTechnicalData")
                ' The second grid row is edited; its ListObject is the technical data row the grid
                ' is bound to.
                Dim data = CType(grid.Rows(1).ListObject, VelmeMex.Heating.Products.Util.AirDiffuserTechnicalDataRow)
                Dim lwa = data.LWA
                Dim before = cmds.Count
                ' The same grid is handled as a DataGridView so the edit is driven through
                ' BeginEdit, the editing control and EndEdit, as typing would.
                Dim view As DataGridView = grid
                ' The view row is matched to the grid row through its Tag, so the match does not
                ' rest on the two row orders agreeing.
                view.CurrentCell = view.Rows.Cast(Of DataGridViewRow).First(Function(r) r.Tag Is grid.Rows(1)).Cells("LWA")
                ' BeginEdit returns True only if the cell takes an edit; the user's copy of the
                ' family must.
                Assert.IsTrue(view.BeginEdit(True))
                ' The value typed is one more than the current one; for example, an LWA of 40
                ' becomes the text 41.
                view.EditingControl.Text = CStr(lwa + 1)
                view.EndEdit()
                ' DoEvents runs queued messages so that the value committed by EndEdit reaches the
                ' data row and its command is raised before the asserts.
                System.Windows.Forms.Application.DoEvents()
                Assert.AreEqual(lwa + 1, data.LWA)
                ' Exactly one new command must come from the single edit.
                Assert.AreEqual(before + 1, cmds.Count)
                ' Undoing that one command must bring LWA back to its old value.
                cmds.Last.Unexecute()
                Assert.AreEqual(lwa, data.LWA)
            Finally
                ' Enumerable.Reverse is called because List(Of T).Reverse is a Sub that reverses
                ' the list in place and returns nothing; the newest command is undone first.
                For Each c In Enumerable.Reverse(cmds)
                    ' Commands already undone above are skipped through Executed, so none is
                    ' undone twice.
                    If c.Executed Then c.Unexecute()
                Next
            End Try
        End Using
    End Sub

    <TestMethod()>
    Public Sub pnlAirDiffuserModel_ShippedFamily_ShowsItsModelReadOnly()
        ' A click on a shipped family gives the model specific data a model of that family, and its grids take no edit.
        Using pnl As New VelmeMex.Products.UI.pnlLibProducts({Categories.AirDiffusers}, "") With {.Dock = DockStyle.Fill}, f As New Form With {.ClientSize = New Size(1200, 800)}
            f.Controls.Add(pnl) : f.Show()
            ' Only a family node is selected and no model is set, so the specific panel must take
            ' the family's first model on its own.
            pnl.MyTree.SelectedNode = VelmeMex.WindowsForms.Treeview.GetAllNodes(pnl.MyTree.Tree).First(Function(n) TypeOf n.Tag Is ModelTable)
            Dim diffuserPanel = ControlTester.GetAllChildControlsFlattened(pnl).OfType(Of VelmeMex.Heating.Products.UI.pnlAirDiffuserModelSpecific).Single
            ' AreSame checks that it is the very model object of the family, not a copy of it.
            Assert.AreSame(CType(pnl.MyTree.SelectedNode.Tag, ModelTable).Models.First, diffuserPanel.CurrentModel)
            Dim view As DataGridView = ControlTester.GetAllChildControlsFlattened(diffuserPanel).OfType(Of Infragistics.Win.UltraWinGrid.UltraGrid).First(Function(g) g.Name = "GridTechnicalData")
            view.CurrentCell = view.Rows(0).Cells("LWA")
            ' BeginEdit returns False because a shipped family's technical data grid must refuse
            ' edits.
            Assert.IsFalse(view.BeginEdit(True))
        End Using
    End Sub

    <TestMethod()>
    Public Sub pnlLibProducts_FamilyHidingTheChosenTab_ShowsTheModelsPage()
        ' With an air diffuser family's specific tab chosen, a click on a family of a category not opened before, which hides
        ' that tab and adds its own, shows the Models page.
        Using pnl As New VelmeMex.Products.UI.pnlLibProducts({Categories.AirDiffusers, Categories.UFHPlates}, "") With {.Dock = DockStyle.Fill}, f As New Form With {.ClientSize = New Size(1200, 800)}
            ' Two categories are loaded so that the tree holds both an air diffuser family and an
            ' underfloor plate family.
            f.Controls.Add(pnl) : f.Show()
            Dim nodes = VelmeMex.WindowsForms.Treeview.GetAllNodes(pnl.MyTree.Tree)
            pnl.MyTree.SelectedNode = nodes.First(Function(n) TypeOf n.Tag Is AirDiffuserTable)
            Dim tabs = CType(pnl.Controls.Find("tbcProduct", True)(0), Infragistics.Win.UltraWinTabControl.UltraTabControl)
            ' The tab chosen is the one whose page holds the air diffuser specific panel, which
            ' the plate family does not show.
            tabs.SelectedTab = tabs.Tabs.First(Function(t) t.TabPage.Controls.OfType(Of VelmeMex.Heating.Products.UI.pnlAirDiffuserModelSpecific).Any)
            pnl.MyTree.SelectedNode = nodes.First(Function(n) TypeOf n.Tag Is UFHPlateTable)
            ' The Infragistics tab control is read as a TabControl to get the page actually
            ' selected after the second family click.
            Dim shown = CType(tabs, TabControl).SelectedTab
            Assert.AreEqual("tabModels", shown.Name)
            ' Visible is checked too, since a page can be selected and still be hidden.
            Assert.IsTrue(shown.Visible)
        End Using
    End Sub

    <TestMethod()>
    Public Sub pnlLibProducts_FamilyHidingTheChosenTab_TreeKeepsTheKeyboard()
        ' A family click in the tree that changes the page shown leaves the keyboard with the tree.
        Using pnl As New VelmeMex.Products.UI.pnlLibProducts({Categories.AirDiffusers, Categories.UFHPlates}, "") With {.Dock = DockStyle.Fill}, f As New Form With {.ClientSize = New Size(1200, 800)}
            f.Controls.Add(pnl) : f.Show()
            Dim nodes = VelmeMex.WindowsForms.Treeview.GetAllNodes(pnl.MyTree.Tree)
            pnl.MyTree.SelectedNode = nodes.First(Function(n) TypeOf n.Tag Is AirDiffuserTable)
            Dim tabs = CType(pnl.Controls.Find("tbcProduct", True)(0), Infragistics.Win.UltraWinTabControl.UltraTabControl)
            tabs.SelectedTab = tabs.Tabs.First(Function(t) t.TabPage.Controls.OfType(Of VelmeMex.Heating.Products.UI.pnlAirDiffuserModelSpecific).Any)
            ' The tree has the keyboard before the family click, so the assert shows the page
            ' change does not take it away.
            pnl.MyTree.Tree.Focus()
            pnl.MyTree.SelectedNode = nodes.First(Function(n) TypeOf n.Tag Is UFHPlateTable)
            Assert.AreEqual("tabModels", CType(tabs, TabControl).SelectedTab.Name)
            Assert.IsTrue(pnl.MyTree.Tree.Focused)
        End Using
    End Sub

    <TestMethod()>
    Public Sub pnlLibProducts_FavoriteOfShippedFamily_SavedInUserLibrary()
        ' Each category shows the user's library beside the shipped one; a shipped family added to the favourites shows in
        ' the favourites grid and is written to the user's library file.
        Dim userLib As ProductsLibrary = Manager.Instance.GetCachedLibrary(Categories.Radiators, VelmeMex.Libraries.LibraryType.User)
        ' The cached user library is fetched before the panel is built, so Finally can clear its
        ' favourites and save it, taking back what the test wrote to its file.
        Try
            Using pnl As New VelmeMex.Products.UI.pnlLibProducts({Categories.Radiators}, "")
                Assert.AreEqual(2, pnl.MyTree.Nodes(0).Nodes.Count)
                pnl.MyTree.SelectedNode = VelmeMex.WindowsForms.Treeview.GetAllNodes(pnl.MyTree.Tree).First(Function(n) TypeOf n.Tag Is ModelTable)
                Dim table = CType(pnl.MyTree.SelectedNode.Tag, ModelTable)
                ' AddToFavorites acts on the family selected in the tree.
                pnl.Action("AddToFavorites")
                Assert.AreEqual(1, CType(pnl.Controls.Find("DBGridFavorites", True)(0), Infragistics.Win.UltraWinGrid.UltraGrid).Rows.Count)
                pnl.Action("Save")
                ' The user library is opened again from its file, not from the cache, so the check
                ' sees what Save wrote.
                Dim saved = Manager.Instance.OpenLibraryInstance(Categories.Radiators, VelmeMex.Libraries.LibraryType.User, New VelmeMex.Units, userLib.Filename)
                ' Single requires exactly one favourite, and it refers to the family through its
                ' guid as text.
                Assert.AreEqual(table.guid.ToString, saved.Favorites.Single.ReferenceGuid)
            End Using
        Finally
            userLib.Favorites.Clear()
            userLib.Save()
        End Try
    End Sub

    <TestMethod()>
    Public Sub pnlLibProducts_ViewFavorites_OpensAtItsSplitterDistanceWithHeadings()
        ' View favorites opens the favourites grid at the splitter distance it was given while hidden, its columns headed.
        Dim userLib As ProductsLibrary = Manager.Instance.GetCachedLibrary(Categories.Radiators, VelmeMex.Libraries.LibraryType.User)
        Try
            Using pnl As New VelmeMex.Products.UI.pnlLibProducts({Categories.Radiators}, "") With {.Dock = DockStyle.Fill}, f As New Form With {.ClientSize = New Size(1200, 800)}
                f.Controls.Add(pnl) : f.Show()
                pnl.MyTree.SelectedNode = VelmeMex.WindowsForms.Treeview.GetAllNodes(pnl.MyTree.Tree).First(Function(n) TypeOf n.Tag Is ModelTable)
                pnl.Action("AddToFavorites")
                Dim split = CType(pnl.Controls.Find("splitMain", True)(0), SplitContainer)
                Dim distance = split.SplitterDistance
                ' Showing the favourites must not move the splitter distance set while they were
                ' hidden.
                pnl.FavoritesVisible = True
                Assert.AreEqual(distance, split.SplitterDistance)
                ' Panel2's width is the container width less the splitter width and the distance;
                ' for example, 1200 wide with a 4 pixel splitter at 700 gives 496.
                Assert.AreEqual(split.Width - split.SplitterWidth - distance, split.Panel2.Width)
                Dim grid = CType(pnl.Controls.Find("DBGridFavorites", True)(0), Infragistics.Win.UltraWinGrid.UltraGrid)
                ' The favourites grid binds the model through Reference, so its name column is
                ' keyed Reference.Name.
                Assert.AreEqual("Name", grid.DisplayLayout.Bands(0).Columns("Reference.Name").Header.Caption)
            End Using
        Finally
            userLib.Favorites.Clear()
            userLib.Save()
        End Try
    End Sub

    <TestMethod()>
    Public Sub pnlLibProducts_SavedWithFavoritesShown_ModelsGridKeepsItsWidth()
        ' The panel's splitters, saved with the favourites shown and restored at the next start, leave the models grid its width.
        Dim widths As New List(Of Integer)
        ' Two passes stand for two starts: each loads the saved settings, records the models
        ' grid's width, shows the favourites and saves, so the second pass reads what the first
        ' saved.
        For Each start In {1, 2}
            ' Each pass builds a fresh panel and form with the same form name and size.
            Using pnl As New VelmeMex.Products.UI.pnlLibProducts({Categories.Radiators}, "") With {.Dock = DockStyle.Fill}, f As New Form With {.Name = "frmRefLibraries", .ClientSize = New Size(1200, 800)}
                f.Controls.Add(pnl) : f.Show()
                VelmeMex.Applications.WindowsForms.ControlsSettings.LoadSettings(pnl)
                widths.Add(CType(pnl.Controls.Find("splitTableData", True)(0), SplitContainer).Panel1.Width)
                pnl.FavoritesVisible = True
                VelmeMex.Applications.WindowsForms.ControlsSettings.SaveSettings(f)
            End Using
        Next
        ' The second start's width must be at least the first's; the message lists both, for
        ' example 600 -> 600.
        Assert.IsTrue(widths(1) >= widths(0), String.Join(" -> ", widths))
    End Sub

    <TestMethod()>
    Public Sub pnlLibProducts_RenameInUserLibrary_Undoable()
        ' A label edit renames a manufacturer of the user's library as one undoable change and gives Delete its shortcut
        ' back; an empty name is refused and the shipped library's families keep their names.
        Using pnl As New VelmeMex.Products.UI.pnlLibProducts({Categories.Radiators}, "")
            Dim cmds As New List(Of VelmeMex.Undo.Command)
            AddHandler pnl.DataChanged, Sub(c As VelmeMex.Undo.Command, sender As Object) cmds.Add(c)
            ' OnAfterLabelEdit is protected, so it is invoked through reflection, ending a label
            ' edit with the node and its new label as the tree would after typing.
            Dim endEdit = Sub(node As TreeNode, label As String) GetType(TreeView).GetMethod("OnAfterLabelEdit", System.Reflection.BindingFlags.NonPublic Or System.Reflection.BindingFlags.Instance).Invoke(pnl.MyTree.Tree, {New NodeLabelEditEventArgs(node, label)})
            Dim shipped = VelmeMex.WindowsForms.Treeview.GetAllNodes(pnl.MyTree.Tree).First(Function(n) TypeOf n.Tag Is ModelTable)
            Dim shippedName = shipped.Text
            pnl.MyTree.SelectedNode = pnl.MyTree.Nodes(0).Nodes("L:" & CInt(VelmeMex.Libraries.LibraryType.User))
            pnl.Action("cmnuNewManufacturer")
            ' cmnuNewManufacturer leaves the new manufacturer's node selected, so its Tag is the
            ' manufacturer to rename.
            Dim m = CType(pnl.MyTree.SelectedNode.Tag, VelmeMex.Libraries.Manufacturer)
            Dim oldName = m.Name
            Try
                ' This first edit comes without Rename before it, and its label is only a space;
                ' the name must stay.
                endEdit(pnl.MyTree.SelectedNode, " ")
                Assert.AreEqual(oldName, m.Name)
                ' Rename is fired before the accepted edit, as its menu entry would start the
                ' label edit.
                pnl.Action("Rename")
                endEdit(pnl.MyTree.SelectedNode, "Acme")
                Assert.AreEqual("Acme", m.Name)
                ' The Delete entry of the tree's menu must carry the Delete key as its shortcut
                ' again once the edit has ended.
                Assert.AreEqual(Keys.Delete, CType(pnl.MyTree.ContextMenuStrip.Items("cmnuDelete"), ToolStripMenuItem).ShortcutKeys)
                ' Undoing the newest command, the rename, must give back the old name.
                cmds.Last.Unexecute()
                Assert.AreEqual(oldName, m.Name)
                ' The shipped family's node gets a label edit too, and its table must keep the
                ' name read before any edit.
                endEdit(shipped, "Renamed")
                Assert.AreEqual(shippedName, CType(shipped.Tag, ModelTable).Name)
            Finally
                ' Commands are undone newest first, and only those still executed, so the new
                ' manufacturer is taken back out of the user library.
                For Each c In Enumerable.Reverse(cmds)
                    If c.Executed Then c.Unexecute()
                Next
            End Try
        End Using
    End Sub

    <TestMethod()>
    Public Sub ProjectBIMLibraries_ResetFamilyFromItsMenu_Undoable()
        ' General → Project BIM libraries: a family's menu resets it to its library copy, which the tree then shows; undo
        ' gives the project's own back.
        Dim project As New VelmeMex.Heating.HeatingProject("ResetFamily", "")
        ' A new project is built from a name and an empty string, and the General panel is shown
        ' over it.
        Using pnl As New VelmeMex.Heating.UI.pnlHeatingGeneral(project)
            Dim cmds As New List(Of VelmeMex.Undo.Command)
            AddHandler pnl.DataChanged, Sub(c As VelmeMex.Undo.Command, sender As Object) cmds.Add(c)
            ' OfType(Of TreeView).Single requires exactly one control named ProjectTree, and it
            ' must be a TreeView.
            Dim tree = pnl.Controls.Find("ProjectTree", True).OfType(Of TreeView).Single
            Dim node = VelmeMex.WindowsForms.Treeview.GetAllNodes(tree).First(Function(n) TypeOf n.Tag Is RadiatorTable)
            Dim table = CType(node.Tag, ModelTable)
            tree.SelectedNode = node
            ' The node's own context menu is used, and its third item is taken as the reset entry.
            node.ContextMenuStrip.Items(2).PerformClick()
            ' The reset family keeps the guid, so it is found by guid; AreNotSame shows that a new
            ' table object took the old one's place.
            Dim reset = project.GetProductTables(Categories.Radiators).Single(Function(t) t.guid = table.guid)
            Assert.AreNotSame(table, reset)
            ' The tree must now select the node carrying the new table.
            Assert.AreSame(reset, tree.SelectedNode.Tag)
            ' Single requires that the reset raised exactly one command.
            cmds.Single.Unexecute()
            Assert.AreSame(table, project.GetProductTables(Categories.Radiators).Single(Function(t) t.guid = table.guid))
        End Using
    End Sub

    <TestMethod()>
    Public Sub ProjectBIMLibraries_ResetDefaultFamily_StaysTheDefault()
        ' Reset family of the project's default radiator family makes its library copy the default in the same command; undo
        ' gives the old family back as the default, redo the new.
        Dim project As New VelmeMex.Heating.HeatingProject("ResetDefaultFamily", "")
        Using pnl As New VelmeMex.Heating.UI.pnlHeatingGeneral(project)
            Dim cmds As New List(Of VelmeMex.Undo.Command)
            AddHandler pnl.DataChanged, Sub(c As VelmeMex.Undo.Command, sender As Object) cmds.Add(c)
            Dim tree = pnl.Controls.Find("ProjectTree", True).OfType(Of TreeView).Single
            ' The default radiator family is read before the reset, to compare it with the default
            ' afterwards.
            Dim table = project.DefaultRadiatorTable
            tree.SelectedNode = VelmeMex.WindowsForms.Treeview.GetAllNodes(tree).First(Function(n) n.Tag Is table)
            tree.SelectedNode.ContextMenuStrip.Items(2).PerformClick()
            Dim reset = project.GetProductTables(Categories.Radiators).Single(Function(t) t.guid = table.guid)
            ' The reset must make the new table the default within the same command, as the next
            ' assert undoes both together.
            Assert.AreSame(reset, project.DefaultRadiatorTable)
            cmds.Single.Unexecute()
            Assert.AreSame(table, project.DefaultRadiatorTable)
            ' Executing the same command again redoes it, and the new table must again be the
            ' default.
            cmds.Single.Execute(True)
            Assert.AreSame(reset, project.DefaultRadiatorTable)
        End Using
    End Sub

    <TestMethod()>
    Public Sub ProjectBIMLibraries_ModelMissingFromTheProjectsFamily_IsAddedToIt()
        ' A library model whose family the project already holds, without that model, goes into the project's copy of the family.
        Dim project As New VelmeMex.Heating.HeatingProject("AddModel", "")
        Dim projectTable = project.DefaultRadiatorTable
        ' The library's table is found by the guid of the project's default radiator family, so
        ' both stand for the same family.
        Dim libTable = Manager.Instance.GetCachedLibrary(Categories.Radiators, VelmeMex.Libraries.LibraryType.ProductsLibary, project.Units).GetProductTableByGuid(projectTable.guid)
        ' The model copy gets a new guid, so it is a model the project's family does not hold.
        Dim model = VelmeMex.Reflection.CopyUtil.GetCopy(libTable.Models(0))
        model.guid = Guid.NewGuid
        ' Adding to the cached library's table changes state shared by later tests, so Finally
        ' removes the model again.
        libTable.Models.Add(model)
        Try
            ' Call lets a method be invoked directly on a New expression, which Visual Basic does
            ' not accept as a bare statement; the result of CheckForModelAndAdd is wrapped in a
            ' Command that is executed at once.
            Call New VelmeMex.Undo.Command(VelmeMex.Products.Util.CheckForModelAndAdd(project, model), "", Nothing, Nothing).Execute()
            Assert.IsTrue(projectTable.Models.Any(Function(m) m.guid = model.guid))
        Finally
            libTable.Models.Remove(model)
        End Try
    End Sub

    <TestMethod()>
    Public Sub HydronicSettings_CopyTheSelectedPipingSystem()
        ' General → Hydronic settings: the piping system selected in the tree is the one Copy psystem copies.
        Dim project As New VelmeMex.Heating.HeatingProject("CopyPipingSystem", "")
        Using pnl As New VelmeMex.Heating.UI.pnlHeatingGeneral(project)
            ' Here the handler executes each command as it comes, so the copied system is in the
            ' project before the count is read.
            AddHandler pnl.DataChanged, Sub(c As VelmeMex.Undo.Command, sender As Object) c.Execute()
            Dim tree = pnl.Controls.Find("ProjectTree", True).OfType(Of TreeView).Single
            Dim node = VelmeMex.WindowsForms.Treeview.GetAllNodes(tree).First(Function(n) TypeOf n.Tag Is VelmeMex.Piping.PipingSystem)
            Dim system = CType(node.Tag, VelmeMex.Piping.PipingSystem)
            Dim count = project.PipeSettings.PipingSystems.Count
            tree.SelectedNode = node
            pnl.Action("CopyPSystem")
            Assert.AreEqual(count + 1, project.PipeSettings.PipingSystems.Count)
            ' The copy is appended last and named after the selected system with " (Copy)"; for
            ' example, a system named Two-pipe gives "Two-pipe (Copy)".
            Assert.AreEqual(system.Name & " (Copy)", project.PipeSettings.PipingSystems.Last.Name)
        End Using
    End Sub

    <TestMethod()>
    Public Sub ProjectBIMLibraries_ResetFamilyOfTheUserLibrary()
        ' A family added from the user's library resets to that library's copy: its model renamed in the project gets its name back.
        Dim project As New VelmeMex.Heating.HeatingProject("ResetUserFamily", "")
        Dim userLib = Manager.Instance.GetCachedLibrary(Categories.Radiators, VelmeMex.Libraries.LibraryType.User, project.Units)
        ' A copy of the project's first radiator family with a new guid is put into the cached
        ' user library, so the library holds it before the project does; Finally removes it.
        Dim family = VelmeMex.Reflection.CopyUtil.GetCopy(project.GetProductTables(Categories.Radiators).First)
        family.guid = Guid.NewGuid
        userLib.Tables.Add(family)
        Try
            ' CheckForTableAndAdd's command brings the family into the project.
            Call New VelmeMex.Undo.Command(VelmeMex.Products.Util.CheckForTableAndAdd(project, family), "", Nothing, Nothing).Execute()
            ' Only the project's copy of the model is renamed, so the reset must bring back the
            ' name kept in the user library.
            project.GetProductTables(Categories.Radiators).Single(Function(t) t.guid = family.guid).Models(0).Name = "Renamed"
            ' The menu click may show a modal message; the timer's ticks run inside that message's
            ' own loop and close every modal form, so the click returns.
            Using pnl As New VelmeMex.Heating.UI.pnlHeatingGeneral(project), timer As New System.Windows.Forms.Timer With {.Interval = 100}
                Dim tree = pnl.Controls.Find("ProjectTree", True).OfType(Of TreeView).Single
                tree.SelectedNode = VelmeMex.WindowsForms.Treeview.GetAllNodes(tree).First(Function(n) TypeOf n.Tag Is ModelTable AndAlso CType(n.Tag, ModelTable).guid = family.guid)
                ' Closes the message that the family is not in the library, should it show.
                AddHandler timer.Tick, Sub() System.Windows.Forms.Application.OpenForms.OfType(Of Form).Where(Function(f) f.Modal).ToList.ForEach(Sub(f) f.Close())
                timer.Start()
                tree.SelectedNode.ContextMenuStrip.Items(2).PerformClick()
            End Using
            ' family is the user library's object, so its first model still has the name it had
            ' before the rename.
            Assert.AreEqual(family.Models(0).Name, project.GetProductTables(Categories.Radiators).Single(Function(t) t.guid = family.guid).Models(0).Name)
        Finally
            userLib.Tables.Remove(family)
        End Try
    End Sub

    <TestMethod()>
    Public Sub ProjectBIMLibraries_ModelRename_OneUndoableChange()
        ' General → Project BIM libraries: a model renamed in a radiator family's grid, and in a DHW boiler family's, reaches the
        ' project as one command, which undoes it.
        Dim project As New VelmeMex.Heating.HeatingProject("RenameModel", "")
        ' The panel fills a shown 1000 by 800 form, so the models grid is laid out and takes
        ' edits.
        Using frm As New Form With {.ClientSize = New Size(1000, 800)}, pnl As New VelmeMex.Heating.UI.pnlHeatingGeneral(project) With {.Dock = DockStyle.Fill}
            frm.Controls.Add(pnl)
            frm.Show()
            Dim cmds As New List(Of VelmeMex.Undo.Command)
            AddHandler pnl.DataChanged, Sub(c As VelmeMex.Undo.Command, sender As Object) cmds.Add(c)
            Dim tree = pnl.Controls.Find("ProjectTree", True).OfType(Of TreeView).Single
            For Each category In {Categories.Radiators, Categories.DHWBoilers}
                ' The first family holding at least one model is used, so the grid has a first
                ' row.
                Dim table = project.GetProductTables(category).First(Function(t) t.Models.Count > 0)
                tree.SelectedNode = VelmeMex.WindowsForms.Treeview.GetAllNodes(tree).First(Function(n) n.Tag Is table)
                ' The family's models panel is brought to the front of the models area.
                Dim grid = CType(CType(pnl.Controls.Find("splitTableData", True)(0), SplitContainer).Panel1.Controls(0).Controls.Find("GridModels", True)(0), Infragistics.Win.UltraWinGrid.UltraGrid)
                ' The model is read from the grid row's ListObject, the object the grid is bound
                ' to.
                Dim model = CType(grid.Rows(0).ListObject, Model), oldName = model.Name
                ' The user clicks the model's name, types a new one and leaves the cell.
                grid.ActiveCell = grid.Rows(0).Cells("Name")
                Dim view As DataGridView = grid
                Assert.IsTrue(view.BeginEdit(True))
                view.EditingControl.Text = "Renamed"
                ' EndEdit commits the typed name, and DoEvents then lets the queued messages run
                ' before the checks.
                view.EndEdit()
                System.Windows.Forms.Application.DoEvents()
                Assert.AreEqual("Renamed", model.Name, category.ToString)
                ' One command per category, since the list is cleared at the end of each pass.
                Assert.AreEqual(1, cmds.Count, category.ToString)
                ' Single also fails if any other command was raised by the edit.
                cmds.Single.Unexecute()
                Assert.AreEqual(oldName, model.Name, category.ToString)
                ' Clearing here lets the next category's count start from zero.
                cmds.Clear()
            Next
        End Using
    End Sub

    <TestMethod()>
    Public Sub ProjectBIMLibraries_ModelsMenuCopyPaste_OneUndoableChange()
        ' General → Project BIM libraries: a right-click on a radiator model opens the Cut/Copy/Paste models menu, in words;
        ' its Copy and Paste add a "Copy of" model to the family as one command, which undoes it.
        Dim project As New VelmeMex.Heating.HeatingProject("CopyModel", "")
        Using frm As New Form With {.ClientSize = New Size(1000, 800)}, pnl As New VelmeMex.Heating.UI.pnlHeatingGeneral(project) With {.Dock = DockStyle.Fill}
            frm.Controls.Add(pnl)
            frm.Show()
            Dim cmds As New List(Of VelmeMex.Undo.Command)
            AddHandler pnl.DataChanged, Sub(c As VelmeMex.Undo.Command, sender As Object) cmds.Add(c)
            Dim tree = pnl.Controls.Find("ProjectTree", True).OfType(Of TreeView).Single
            Dim table = project.GetProductTables(Categories.Radiators).First(Function(t) t.Models.Count > 0)
            tree.SelectedNode = VelmeMex.WindowsForms.Treeview.GetAllNodes(tree).First(Function(n) n.Tag Is table)
            Dim grid = CType(CType(pnl.Controls.Find("splitTableData", True)(0), SplitContainer).Panel1.Controls(0).Controls.Find("GridModels", True)(0), Infragistics.Win.UltraWinGrid.UltraGrid)
            ' Row 1's model is the one copied, and the expected new name is "Copy of " plus its
            ' name, for example "Copy of 22/300/1200".
            Dim count = table.Models.Count, name = CType(grid.Rows(1).ListObject, Model).Name
            grid.ActiveCell = grid.Rows(1).Cells("Name")
            Dim menu = grid.ContextMenuStrip
            ' The menu texts are joined with | to check the whole menu and its order at once; the
            ' clicks below rely on Copy being the second item and Paste the third.
            Assert.AreEqual("Cut models|Copy models|Paste models", String.Join("|", menu.Items.Cast(Of ToolStripItem).Select(Function(i) i.Text)))
            menu.Items(1).PerformClick()
            menu.Items(2).PerformClick()
            Assert.AreEqual(count + 1, table.Models.Count)
            Assert.AreEqual("Copy of " & name, table.Models.Last.Name)
            ' Single shows that Copy and Paste together raised one command, and undoing it takes
            ' the copy away.
            cmds.Single.Unexecute()
            Assert.AreEqual(count, table.Models.Count)
        End Using
    End Sub

    <TestMethod()>
    Public Sub ProjectBIMLibraries_CutModelPastedAfterUndo_NoModelHeldTwice()
        ' A radiator model cut, undone and pasted comes in as a copy; cut again, it moves with its paste: no guid is held
        ' twice, so the project reopens.
        Dim project As New VelmeMex.Heating.HeatingProject("CutModel", "")
        Using frm As New Form With {.ClientSize = New Size(1000, 800)}, pnl As New VelmeMex.Heating.UI.pnlHeatingGeneral(project) With {.Dock = DockStyle.Fill}
            frm.Controls.Add(pnl)
            frm.Show()
            Dim cmds As New List(Of VelmeMex.Undo.Command)
            AddHandler pnl.DataChanged, Sub(c As VelmeMex.Undo.Command, sender As Object) cmds.Add(c)
            Dim tree = pnl.Controls.Find("ProjectTree", True).OfType(Of TreeView).Single
            ' A family with more than one model is needed, so there is a second row to cut.
            Dim table = project.GetProductTables(Categories.Radiators).First(Function(t) t.Models.Count > 1)
            tree.SelectedNode = VelmeMex.WindowsForms.Treeview.GetAllNodes(tree).First(Function(n) n.Tag Is table)
            Dim grid = CType(CType(pnl.Controls.Find("splitTableData", True)(0), SplitContainer).Panel1.Controls(0).Controls.Find("GridModels", True)(0), Infragistics.Win.UltraWinGrid.UltraGrid)
            Dim count = table.Models.Count
            grid.ActiveCell = grid.Rows(1).Cells("Name")
            ' The first menu item, Cut, is applied to the second row's model.
            grid.ContextMenuStrip.Items(0).PerformClick()
            ' Undoing the cut puts the model back while what was cut is still held, so the paste
            ' that follows must come in as a new model with its own guid.
            cmds.Last.Unexecute()
            grid.ContextMenuStrip.Items(2).PerformClick()
            grid.ActiveCell = grid.Rows(1).Cells("Name")
            ' A second cut of the same row, then a paste, moves the model, leaving the count as it
            ' was.
            grid.ContextMenuStrip.Items(0).PerformClick()
            grid.ContextMenuStrip.Items(2).PerformClick()
            ' For example, with 3 models the paste after the undo makes 4, and the second cut and
            ' paste keeps 4.
            Assert.AreEqual(count + 1, table.Models.Count)
            ' As many distinct guids as models means that no guid is held twice.
            Assert.AreEqual(count + 1, table.Models.Select(Function(m) m.guid).Distinct.Count)
        End Using
    End Sub

    <TestMethod()>
    Public Sub pnlLibProducts_PastedFamily_PastedModelsShowInItsGrid()
        ' A shipped family pasted into a user's manufacturer ("Paste models table") shows the models pasted into it at once.
        Using pnl As New VelmeMex.Products.UI.pnlLibProducts({Categories.Radiators}, "") With {.Dock = DockStyle.Fill}, f As New Form With {.ClientSize = New Size(1200, 800)}
            ' The panel fills a shown 1200 by 800 form so the models grid is laid out and its menu
            ' can be used.
            f.Controls.Add(pnl) : f.Show()
            Dim cmds As New List(Of VelmeMex.Undo.Command)
            AddHandler pnl.DataChanged, Sub(c As VelmeMex.Undo.Command, sender As Object) cmds.Add(c)
            pnl.MyTree.SelectedNode = VelmeMex.WindowsForms.Treeview.GetAllNodes(pnl.MyTree.Tree).First(Function(n) TypeOf n.Tag Is ModelTable)
            pnl.Action("CopyModelsTable")
            pnl.MyTree.SelectedNode = pnl.MyTree.Nodes(0).Nodes("L:" & CInt(VelmeMex.Libraries.LibraryType.User))
            Try
                pnl.Action("cmnuNewManufacturer")
                pnl.Action("PasteModelsTable")
                ' Single requires exactly one family in the whole tree whose name starts with
                ' "Copy of ", which is the pasted one.
                pnl.MyTree.SelectedNode = VelmeMex.WindowsForms.Treeview.GetAllNodes(pnl.MyTree.Tree).Single(Function(n) TypeOf n.Tag Is ModelTable AndAlso CType(n.Tag, ModelTable).Name.StartsWith("Copy of "))
                Dim table = CType(pnl.MyTree.SelectedNode.Tag, ModelTable)
                Dim grid = CType(pnl.Controls.Find("GridModels", True)(0), Infragistics.Win.UltraWinGrid.UltraGrid)
                grid.ActiveCell = grid.Rows(0).Cells("Name")
                ' Copy, then Paste, of the pasted family's first model through the grid's menu.
                grid.ContextMenuStrip.Items(1).PerformClick()
                grid.ContextMenuStrip.Items(2).PerformClick()
                ' The grid's rows must match the table's models right after the paste, with no new
                ' selection in the tree.
                Assert.AreEqual(table.Models.Count, grid.Rows.Count)
            Finally
                For Each c In Enumerable.Reverse(cmds)
                    If c.Executed Then c.Unexecute()
                Next
            End Try
        End Using
    End Sub

    <TestMethod()>
    Public Sub ProjectBIMLibraries_ModelsSelectedWithShiftDown_CopiedFromTheirMenu()
        ' Shift+Down from a selected radiator model selects the next one too, and a right-click on it keeps both selected:
        ' Copy and Paste of the menu add both as "Copy of" models in one command.
        Dim project As New VelmeMex.Heating.HeatingProject("CopyTwoModels", "")
        Using frm As New Form With {.ClientSize = New Size(1000, 800)}, pnl As New VelmeMex.Heating.UI.pnlHeatingGeneral(project) With {.Dock = DockStyle.Fill}
            frm.Controls.Add(pnl)
            frm.Show()
            Dim cmds As New List(Of VelmeMex.Undo.Command)
            AddHandler pnl.DataChanged, Sub(c As VelmeMex.Undo.Command, sender As Object) cmds.Add(c)
            Dim tree = pnl.Controls.Find("ProjectTree", True).OfType(Of TreeView).Single
            ' The first family with at least three models is used.
            Dim table = project.GetProductTables(Categories.Radiators).First(Function(t) t.Models.Count > 2)
            tree.SelectedNode = VelmeMex.WindowsForms.Treeview.GetAllNodes(tree).First(Function(n) n.Tag Is table)
            Dim grid = CType(CType(pnl.Controls.Find("splitTableData", True)(0), SplitContainer).Panel1.Controls(0).Controls.Find("GridModels", True)(0), Infragistics.Win.UltraWinGrid.UltraGrid)
            ' The expected names are read before any change: "Copy of " plus the names of the
            ' first two rows, in row order.
            Dim count = table.Models.Count, names = {0, 1}.Select(Function(i) "Copy of " & CType(grid.Rows(i).ListObject, Model).Name).ToList
            grid.ActiveRow = grid.Rows(0)
            grid.Rows(0).Selected = True
            Dim view As DataGridView = grid
            ' OnKeyDown is protected on Control, so reflection sends Shift+Down as a key press
            ' would.
            GetType(Control).GetMethod("OnKeyDown", System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.NonPublic).Invoke(grid, {New KeyEventArgs(Keys.Shift Or Keys.Down)})
            ' The Name cell's display rectangle is found for the view row whose Tag is grid row 1,
            ' and the right click lands 5 pixels inside its top left corner.
            Dim cell = view.GetCellDisplayRectangle(view.Columns("Name").Index, view.Rows.Cast(Of DataGridViewRow).First(Function(r) r.Tag Is grid.Rows(1)).Index, True)
            ' Right mouse button down on the second selected row must keep both rows selected for
            ' the menu.
            GetType(Control).GetMethod("OnMouseDown", System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.NonPublic).Invoke(grid, {New MouseEventArgs(MouseButtons.Right, 1, cell.X + 5, cell.Y + 5, 0)})
            grid.ContextMenuStrip.Items(1).PerformClick()
            grid.ContextMenuStrip.Items(2).PerformClick()
            ' Pasted models are appended after the original ones, so Skip(count) gives just them,
            ' compared in order with the names expected.
            CollectionAssert.AreEqual(names, table.Models.Skip(count).Select(Function(m) m.Name).ToList)
            ' Single shows that both copies came in one command, whose undo restores the count.
            cmds.Single.Unexecute()
            Assert.AreEqual(count, table.Models.Count)
        End Using
    End Sub

    <TestMethod()>
    Public Sub ProjectBIMLibraries_ModelsGridUpFromItsLastRow_KeepsTheActiveRowInView()
        ' Down to the last radiator model, then Up past the rows shown from there: the active model scrolls into view at the top.
        Dim project As New VelmeMex.Heating.HeatingProject("UpFromTheLastModel", "")
        Using frm As New Form With {.ClientSize = New Size(1000, 500)}, pnl As New VelmeMex.Heating.UI.pnlHeatingGeneral(project) With {.Dock = DockStyle.Fill}
            frm.Controls.Add(pnl)
            frm.Show()
            Dim tree = pnl.Controls.Find("ProjectTree", True).OfType(Of TreeView).Single
            tree.SelectedNode = VelmeMex.WindowsForms.Treeview.GetAllNodes(tree).First(Function(n) n.Tag Is project.GetProductTables(Categories.Radiators).First(Function(t) t.Models.Count > 2))
            Dim grid = CType(CType(pnl.Controls.Find("splitTableData", True)(0), SplitContainer).Panel1.Controls(0).Controls.Find("GridModels", True)(0), Infragistics.Win.UltraWinGrid.UltraGrid)
            Dim view As DataGridView = grid
            ' press sends one key through the protected OnKeyDown by reflection.
            Dim press = Sub(k As Keys) GetType(Control).GetMethod("OnKeyDown", System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.NonPublic).Invoke(grid, {New KeyEventArgs(k)})
            grid.ActiveCell = grid.Rows(0).Cells("Name")
            ' Down is pressed one time fewer than there are rows, moving from the first row to the
            ' last.
            For i = 1 To grid.Rows.Count - 1 : press(Keys.Down) : Next
            ' DisplayedRowCount(False) counts only rows shown in full.
            Dim shown = view.DisplayedRowCount(False)
            ' More rows than fit in the view are needed, or there would be nothing to scroll.
            Assert.IsTrue(shown < grid.Rows.Count - 2)
            ' The loop runs shown + 1 times; for example, with 20 rows and 8 shown, nine Up
            ' presses from index 19 end at index 10, which is 20 - 2 - 8.
            For i = 0 To shown : press(Keys.Up) : Next
            Assert.AreEqual(grid.Rows.Count - 2 - shown, grid.ActiveRow.Index)
            ' HitTest at half the row header width, just under the column headers, gives the top
            ' displayed row, which must be the active one.
            Assert.AreEqual(grid.ActiveRow.Index, view.HitTest(view.RowHeadersWidth \ 2, view.ColumnHeadersHeight + 2).RowIndex)
        End Using
    End Sub

    <TestMethod()>
    Public Sub RadiatorTypeDialog_OpensOnItsModel_TakesTheClickedModel_OneUndoableChange()
        ' Building model → a radiator sized by user → Type "…": the Select Family and Model dialog opens on the radiator's own
        ' model, and the model then clicked in its grid is the radiator's after OK, in one command that Undo takes back.
        VelmeMex.Heating.Tests.Abbreviations.TestInitialize()
        ' The radiator is added at (1, 1), and the later asserts on its model rest on this
        ' instance.
        Dim rad = VelmeMex.Heating.Tests.Abbreviations.AddRadiator(1, 1)
        rad.ModelSizing = VelmeMex.Piping.Elements.Sizing.ByUser
        ' Models at indexes 4 and 18 are two different models of the radiator's family, which
        ' therefore needs at least 19 of them.
        Dim own = rad.ModelTable.Models(4), picked = rad.ModelTable.Models(18)
        rad.Model = own
        Architectural.Tests.Abbreviations.ClickArrowTool()
        ' The radiator is made the whole selection, so the property grid shows it.
        VelmeMex.Heating.Tests.Abbreviations.bld.ActiveFloor.SetSelected(New List(Of Architectural.Elements.Element) From {rad}, Architectural.Elements.SelectionModifier.ReplaceCurrentSelection, True)
        ' The undo count is read before the dialog, so one more undoable action can be checked
        ' after OK.
        Dim undoable = VelmeMex.Heating.Tests.Abbreviations.frm.NumberOfUndoableActions, openedOn As Object = Nothing
        ' The dialog is modal, so the property grid click below returns only once it closes; the
        ' timer's ticks run inside the dialog's loop and act as the user.
        Using timer As New Timer With {.Interval = 200}
            AddHandler timer.Tick, Sub()
                                       Dim dlg = System.Windows.Forms.Application.OpenForms.OfType(Of frmSelectProjectProducts).FirstOrDefault
                                       ' Ticks that come before the dialog is open and visible
                                       ' return and wait for the next one.
                                       If dlg Is Nothing OrElse Not dlg.Visible Then Return
                                       ' The timer is stopped first, so a later tick cannot act on
                                       ' the dialog again.
                                       timer.Stop()
                                       ' Only the visible GridModels grid is the one on screen.
                                       Dim view As DataGridView = dlg.Controls.Find("GridModels", True).OfType(Of Infragistics.Win.UltraWinGrid.UltraGrid).First(Function(g) g.Visible)
                                       ' The current row's model when the dialog opens is
                                       ' recorded, to show which model the dialog opened on.
                                       openedOn = CType(view.CurrentRow.Tag, Infragistics.Win.UltraWinGrid.UltraGridRow).ListObject
                                       ' The user clicks the picked model's name, then OK.
                                       view.CurrentCell = view.Rows.Cast(Of DataGridViewRow).First(Function(r) CType(r.Tag, Infragistics.Win.UltraWinGrid.UltraGridRow).ListObject Is picked).Cells("Name")
                                       CType(dlg.Controls.Find("btnOK", True)(0), Button).PerformClick()
                                   End Sub
            timer.Start()
            ' The property grid button of the UNBOUND_ModelTable row opens the dialog; this call
            ' returns only after OK has closed it.
            VelmeMex.Heating.Tests.Abbreviations.pnl.Editor2dSimulatePropertyGridButtonClick("UNBOUND_ModelTable")
        End Using
        Assert.AreSame(own, openedOn)
        Assert.AreSame(picked, rad.Model)
        Assert.AreEqual(undoable + 1, VelmeMex.Heating.Tests.Abbreviations.frm.NumberOfUndoableActions)
        ' The Undo key must give the radiator back its own model, showing that OK made a single
        ' undoable change.
        VelmeMex.Tests.Abbreviations.PressUndoKey()
        Assert.AreSame(own, rad.Model)
    End Sub

    <TestMethod()>
    Public Sub pnlUFHPlateGeometry()
        ' Only builds the developer's plate panel with new units and the application's current
        ' language.
        Dim pnl As New VelmeMex.Heating.Products.UI.pnlUFHPlateSpecificForDeveloper(New VelmeMex.Units(), Application.Current.Language)
    End Sub

    <TestMethod()>
    Public Sub UFHPlateModel_ManifoldFirstUpdate_TracesRoutesTurningAtTheJunction()
        ' A plate laid from a manifold, with two paths crossing at its centre: its first geometry update also gives the route
        ' from the left entry that turns at the crossing and leaves at the top.
        Dim model As New UFHPlateModel With {.Positioning = UFHPlateModel.Positionings.Manifold}
        model.Paths.Add(New VelmeMex.Geometry.Polyline(New VelmeMex.Geometry.Vertex(-0.3, 0), New VelmeMex.Geometry.Vertex(0.3, 0)))
        model.Paths.Add(New VelmeMex.Geometry.Polyline(New VelmeMex.Geometry.Vertex(-0.1, -0.3), New VelmeMex.Geometry.Vertex(0.1, 0.3)))
        ' The geometry update is what fills EntryPointPosiblePaths for the plate.
        model.UpdateGeometry()
        ' A path must start within 0.001 of the left entry (-0.3, 0) and end within 0.001 of the
        ' top end (0.1, 0.3); the second line crosses the first at the origin, since it passes x =
        ' 0 at y = 0.
        Assert.IsTrue(model.EntryPointPosiblePaths.Any(Function(p) p.FirstVertex.Distance2D(New VelmeMex.Geometry.Point(-0.3, 0)) < 0.001 AndAlso
                                                          p.LastVertex.Distance2D(New VelmeMex.Geometry.Point(0.1, 0.3)) < 0.001))
    End Sub

    <TestMethod()>
    Public Sub frmSelectLibProducts()
        ' Builds a library selection form in table mode for every heating domain category; the
        ' test fails only if one of them throws.
        Dim domainCategories As List(Of Categories) = Manager.GetDomainCategories(VelmeMex.Products.Domain.Heating)
        domainCategories.ForEach(Sub(c)
                                     Dim f As New VelmeMex.Products.UI.frmSelectLibProducts(New VelmeMex.Units(), VelmeMex.Products.UI.frmSelectLibProducts.Modes.SelectTable, Application.Current.Language, c)
                                 End Sub)
    End Sub

    <TestMethod()>
    Public Sub frmRadiatorConnectionOptions_ButtonsShowWhole()
        ' OK and Cancel lie wholly inside the dialog.
        Using frm As New VelmeMex.Heating.UI.frmRadiatorConnectionOptions()
            ' ClientRectangle starts at 0, 0 in client coordinates, the same ones the buttons'
            ' Bounds use, so Contains checks that each button lies wholly inside.
            Assert.IsTrue(frm.ClientRectangle.Contains(CType(frm.AcceptButton, Control).Bounds))
            Assert.IsTrue(frm.ClientRectangle.Contains(CType(frm.CancelButton, Control).Bounds))
        End Using
    End Sub

End Class
