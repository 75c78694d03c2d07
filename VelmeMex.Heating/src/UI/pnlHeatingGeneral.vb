Imports VelmeMex.Applications
Imports VelmeMex.WindowsForms
Imports VelmeMex.WindowsForms.Toolsets
Imports VelmeMex.Undo
Imports VelmeMex.Products
Imports VelmeMex.Products.UI
Imports VelmeMex.Libraries.WindowsForms

Namespace UI
''' <summary>
''' The general tab of a heating project: a tree of the project's data and settings on the left
''' (general data, engineers, report settings, units, climate, flats, hydronic settings with the piping systems,
''' emitter and underfloor settings, the project's product tables and accessories), and the panel
''' of the selected node on the right. Panels are created when their node is first selected,
''' except the piping systems panel, which fills its part of the tree, and the products panel, which shows
''' the family of the first node selected.
''' </summary>
Partial Public Class pnlHeatingGeneral
    Implements IDataChanger, IHasToolSet, ILocalizable, IReceivesActions, IRaisesGenericEvent, IHasHelp

#Region "Events"
    Public Event DataChanged As IDataChanger.DataChangedEventHandler Implements IDataChanger.DataChanged
    Public Event DeleteRibbonGroupTools As IHasToolSet.DeleteRibbonGroupToolsEventHandler Implements IHasToolSet.DeleteRibbonGroupTools
    Public Event FocusRibbonTab As IHasToolSet.FocusRibbonTabEventHandler Implements IHasToolSet.FocusRibbonTab
    Public Event GenericEvent As IRaisesGenericEvent.GenericEventEventHandler Implements IRaisesGenericEvent.GenericEvent
    Public Event GetTool As IHasToolSet.GetToolEventHandler Implements IHasToolSet.GetTool
    Public Event UpdateVisualisedToolset As IHasToolSet.UpdateVisualisedToolsetEventHandler Implements IHasToolSet.UpdateVisualisedToolset
#End Region

#Region "Fields"
    Private ReadOnly _Project As HeatingProject
    Private _OwnToolSet As Toolset
    ''' <summary>
    ''' Panels already created, by the key of their tree node.
    ''' </summary>
    Private ReadOnly _Panels As New Dictionary(Of String, Control)
    Private _CurrentPanel As Control
    Private _pnlPipingSystems As Piping.UI.pnlPipingSystems

    Private Const ProductsNodeName As String = "ProjectBIMlibraries"
    Private ReadOnly _ProductsMenu As ContextMenuStrip = NewProductsMenu()
#End Region

    Public Sub New(project As HeatingProject)
        InitializeComponent()
        _Project = project
        LoadProjectTree()
        Treeview.SetTreeViewTheme(ProjectTree)
    End Sub

#Region "Tree"
    Private Shared Function L(en As String, gr As String) As String
        Return SimpleLocalization.L(en, gr)
    End Function

    Private Sub LoadProjectTree()
        ProjectTree.BeginUpdate()
        ProjectTree.Nodes.Clear()
        ProjectTree.ImageList = GetTreeImageList()
        With ProjectTree.Nodes
            .Add(NewNode("ProjectData", L("Project general data", "Γενικά στοιχεία Εργου"), "ProjectData"))
            .Add(NewNode("Engineers", L("Project Engineers", "Μηχανικοί  Έργου"), "Engineers"))
            .Add(NewNode("ReportSettings", L("Report settings", "Ρυθμίσεις εκτυπώσεων"), "ProjectData"))
            .Add(NewNode("Units", L("Units of measurement", "Μονάδες Mέτρησης"), "Units"))
            .Add(NewNode("ClimateData", L("Climate data", "Κλιματικά δεδομένα"), "ClimateData"))
            .Add(NewNode("Flats", L("Flats (properties)", "Διαμερίσματα (ιδιοκτησίες)"), "Flats"))
            Dim hydronicNode = NewNode("Hydronic", L("Hydronic settings", "Υδρονικές ρυθμίσεις"), "Folder")
            .Add(hydronicNode)
            .Add(NewNode("Radiators", L("Radiator settings", "Ρυθμίσεις θ. σωμάτων"), "ProjectData"))
            .Add(NewNode("FCUs", L("FCUs Settings", "Ρυθμίσεις FCUs"), "ProjectData"))
            .Add(NewNode("Miscellaneous", L("Miscellaneous. Settings", "Πρόσθετες ρυθμίσεις"), "ProjectData"))
            .Add(NewNode("UFH", L("UFH settings", "Ρυθμίσεις UFH"), "ProjectData"))
            Dim productsNode = NewNode(ProductsNodeName, L("Project BIM libraries", "Βιβλιοθήκες BIM έργου"), "Folder")
            .Add(productsNode)
            .Add(NewNode("Accessories", L("Pipe Accessories", "Εξαρτήματα σωλήνων"), "Folder"))

            ' The piping systems panel fills the hydronic node with the project's piping systems.
            _pnlPipingSystems = New Piping.UI.pnlPipingSystems(_Project)
            RegisterPanel("Hydronic", _pnlPipingSystems)
            _pnlPipingSystems.LoadTreeNodes(hydronicNode)
            Dim products = New pnlProjectProducts(ProjectTree, _Project)
            AddHandler products.CanRemoveTable, AddressOf ProductsPanel_CanRemoveTable
            AddHandler products.TableResetFromLibrary, Sub(oldTable, newTable, changes) _Project.ProjectLibrariesManager.ApplyResetProductTableChanges(oldTable, newTable, changes)
            AddHandler products.TableResetFromLibrary, Sub(oldTable, newTable, changes) changes.AddRange(_Project.DefaultTableChanges(oldTable, newTable))
            RegisterPanel(ProductsNodeName, products)
            LoadProductsSubTree(productsNode)
        End With
        ProjectTree.EndUpdate()
        ProjectTree.Nodes("Hydronic").Expand()
    End Sub

    Private Shared Function NewNode(name As String, text As String, imageKey As String) As TreeNode
        Return New TreeNode(text) With {.Name = name, .ImageKey = imageKey, .SelectedImageKey = imageKey}
    End Function

    ''' <summary>
    ''' One node per product category, each with the project's tables of that category.
    ''' </summary>
    Private Sub LoadProductsSubTree(productsNode As TreeNode)
        For Each c In Manager.Instance.ProductCategories
            Dim categoryNode = productsNode.Nodes.Add($"C:{CInt(c)}", Manager.Instance.GetLocalizedCategoryName(c), "Table", "Table")
            categoryNode.Tag = c
            categoryNode.ContextMenuStrip = _ProductsMenu
            For Each t In _Project.GetProductTables(c)
                Dim tableNode = categoryNode.Nodes.Add($"T:{t.guid}", t.FullName, "Table", "Table")
                tableNode.Tag = t
                tableNode.ContextMenuStrip = _ProductsMenu
                If _Project.IsDefault(t) Then tableNode.NodeFont = New Font(ProjectTree.Font, FontStyle.Bold)
            Next
        Next
    End Sub

    ''' <summary>
    ''' The menu of the products nodes: the products panel adds families of the libraries to the selected
    ''' category, or removes the selected family or resets it to its library copy; the sub-tree is then rebuilt.
    ''' </summary>
    Private Function NewProductsMenu() As ContextMenuStrip
        Dim menu As New ContextMenuStrip
        menu.Items.Add(L("Add family", "Προσθήκη οικογένειας"), Imaging.Utils.GetImage("Common\Add.png"), Sub() ProductsAction("AddModelsTable"))
        menu.Items.Add(L("Remove family", "Αφαίρεση οικογένειας"), Imaging.Utils.GetImage("Common\Delete.png"), Sub() ProductsAction("DeleteModelsTable"))
        menu.Items.Add(L("Reset family", "Επαναφορά οικογένειας"), Imaging.Utils.GetImage("Common\update.png"), Sub() ProductsAction("ResetModelsTable"))
        AddHandler menu.Opening, Sub() menu.Items.Cast(Of ToolStripItem).Skip(1).ToList.ForEach(Sub(i) i.Enabled = TypeOf ProjectTree.SelectedNode?.Tag Is ModelTable)
        Return menu
    End Function

    Private Sub ProductsAction(cmd As String)
        CType(_Panels(ProductsNodeName), IReceivesActions).Action(cmd)
        Action("AfterRedo")
    End Sub

    ''' <summary>
    ''' A right click selects the node before its menu opens, so that the menu acts on it.
    ''' </summary>
    Private Sub ProjectTree_MouseDown(sender As Object, e As MouseEventArgs) Handles ProjectTree.MouseDown
        If e.Button = MouseButtons.Right Then ProjectTree.SelectedNode = If(ProjectTree.GetNodeAt(e.Location), ProjectTree.SelectedNode)
    End Sub

    ''' <summary>
    ''' A family the project takes by default or uses (its elements, settings, piping) stays in the project.
    ''' </summary>
    Private Sub ProductsPanel_CanRemoveTable(table As ModelTable, ByRef lOK As Boolean, ByRef reason As ModelTable.CannotRemoveReason)
        If _Project.IsDefault(table) Then reason = ModelTable.CannotRemoveReason.IsDefaultFamily
        If _Project.TableUsages(table).Count > 0 Then reason = ModelTable.CannotRemoveReason.IsUsedInProject
        lOK = reason = ModelTable.CannotRemoveReason.None
    End Sub

    Private Function GetTreeImageList() As ImageList
        Dim images As New ImageList With {.ColorDepth = ColorDepth.Depth32Bit}
        images.Images.Add("ProjectData", Imaging.Utils.GetImage("Common\settings_16.png"))
        images.Images.Add("Engineers", Imaging.Utils.GetImage("Common\engineer16x16.png"))
        images.Images.Add("Units", Imaging.Utils.GetImage("Common\units_16.png"))
        images.Images.Add("ClimateData", Imaging.Utils.GetImage("Common\Globe1_16x16.png"))
        images.Images.Add("Flats", Imaging.Utils.GetImage("Heating\space_heated_16.png"))
        images.Images.Add("Folder", Imaging.Utils.GetImage("Common\folder_16.png"))
        images.Images.Add("Table", Imaging.Utils.GetImage("Common\table.png"))
        Return images
    End Function

    Private Sub ProjectTree_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles ProjectTree.AfterSelect
        If e.Node Is Nothing Then Return
        Dim panel = GetPanelFor(e.Node)
        ' A piping system's node makes it the panel's system; a folder's node clears it.
        If panel Is _pnlPipingSystems Then
            _pnlPipingSystems.ActivePSystem = TryCast(e.Node.Tag, Piping.PipingSystem)
            If panel Is _CurrentPanel Then RaiseEvent UpdateVisualisedToolset(Nothing, True)
        End If
        ShowPanel(panel)
    End Sub

    ''' <summary>
    ''' The panel of a top-level node, or of the top-level node a sub-node belongs to; the piping
    ''' systems panel follows the selection of its own nodes.
    ''' </summary>
    Private Function GetPanelFor(node As TreeNode) As Control
        Dim top = node
        While top.Parent IsNot Nothing
            top = top.Parent
        End While
        If _Panels.ContainsKey(top.Name) Then Return _Panels(top.Name)

        Dim panel As Control = Nothing
        Select Case top.Name
            Case "ProjectData"
                panel = New Applications.WindowsForms.Projects.pnlProjectData(_Project)
            Case "Engineers"
                panel = New pnlEngineers(pnlEngineers.PanelMode.Project, _Project.Engineers, "TabGeneral", False)
            Case "ReportSettings"
                panel = New VelmeMex.Reports.Win.pnlEditSettings(_Project.ReportSettings, VelmeMex.Reports.Win.pnlEditSettings.Modes.ProjectSettings, True)
            Case "Units"
                panel = New Applications.WindowsForms.pnlUnits(_Project.Units, Name)
            Case "ClimateData"
                Dim location As New WeatherFiles.UI.pnlLocation(_Project.Units)
                If _Project.Location IsNot Nothing Then location.ActiveLocation = _Project.Location
                Dim buttonSelect As New System.Windows.Forms.Button With {.Name = "buttonSelectLocation", .Text = L("Select location...", "Επιλογή τοποθεσίας..."), .Dock = DockStyle.Top, .Height = 28}
                AddHandler buttonSelect.Click, Sub() SelectLocation(location)
                location.Controls.Add(buttonSelect)
                panel = location
            Case "Flats"
                panel = New pnlFlats(_Project, New Tools.HeatingExtraTools(_Project))
            Case "Radiators"
                panel = New PropertyGrid With {.SelectedObject = _Project.RadiatorSettings}
            Case "FCUs"
                panel = New pnlFCUSettings(_Project)
            Case "Miscellaneous"
                panel = New PropertyGrid With {.SelectedObject = _Project.HeatingSettings}
            Case "UFH"
                panel = New pnlFloorHeatingSettings(_Project, _Project.FloorHeatingSettings, _Project.Units)
            Case "Accessories"
                panel = New Piping.UI.pnlProjectAccessories(_Project, New ContextMenuStrip())
        End Select
        If panel IsNot Nothing Then RegisterPanel(top.Name, panel)
        Return panel
    End Function

    ''' <summary>
    ''' The city picked from the weather files library (shipped or the user's) becomes the project's
    ''' location, with the design temperatures the heat and cooling loads use, in one undoable step;
    ''' its hourly outside air is built as on Open.
    ''' </summary>
    Private Sub SelectLocation(panel As WeatherFiles.UI.pnlLocation)
        Using frm As New WeatherFiles.UI.frmSelectLibWeatherFiles(WeatherFiles.UI.SelectMode.SelectCity, _Project.Units)
            If frm.ShowDialog(Me) <> DialogResult.OK OrElse frm.SelectedLocation Is Nothing Then Return
            Dim changes = LocationTemperaturesSetter.CopySettingsToProject(frm.SelectedLocation, _Project).ToList
            changes.Insert(0, New UndoableChange(_Project, "Location", frm.SelectedLocation))
            Dim showLocation As Action = Sub()
                                             _Project.CreateWeatherFileIfNeccessary()
                                             panel.ActiveLocation = _Project.Location
                                         End Sub
            RaiseEvent DataChanged(New Command(L("Select location", "Επιλογή τοποθεσίας"), showLocation, changes.ToArray), Me)
        End Using
    End Sub

    ''' <summary>
    ''' Adds the panel to the right side and relays its changes and tool updates.
    ''' </summary>
    Private Sub RegisterPanel(key As String, panel As Control)
        panel.Dock = DockStyle.Fill
        panel.Visible = False
        SplitContainer1.Panel2.Controls.Add(panel)
        If TypeOf panel Is IDataChanger Then AddHandler CType(panel, IDataChanger).DataChanged, AddressOf SubPanel_DataChanged
        If TypeOf panel Is PropertyGrid Then AddHandler CType(panel, PropertyGrid).PropertyValueChanged, Sub(s, e) RaiseEvent DataChanged(Nothing, Me)
        _Panels(key) = panel
    End Sub

    Private Sub ShowPanel(panel As Control)
        If panel Is _CurrentPanel Then Return
        If _CurrentPanel IsNot Nothing Then _CurrentPanel.Visible = False
        _CurrentPanel = panel
        If _CurrentPanel IsNot Nothing Then
            _CurrentPanel.Visible = True
            _CurrentPanel.BringToFront()
        End If
        RaiseEvent UpdateVisualisedToolset(Nothing, True)
    End Sub

    Private Sub SubPanel_DataChanged(cmd As Command, sender As Object)
        RaiseEvent DataChanged(cmd, sender)
    End Sub
#End Region

#Region "Actions"
    Public Function Action(cmd As String, Optional arg As Object = Nothing) As Boolean Implements IReceivesActions.Action
        Select Case cmd.ToLowerInvariant
            Case "openlibraries"
                Dim librariesForm = Applications.MainForms.FormsApplication.Current.LibrariesForm
                librariesForm.WindowState = FormWindowState.Maximized
                librariesForm.ShowDialog()
                Return True
            Case "afterundo", "afterredo"
                ' Undo may have changed piping systems or tables, so both sub-trees are rebuilt.
                Dim selectedName = ProjectTree.SelectedNode?.Name
                _pnlPipingSystems.LoadTreeNodes(ProjectTree.Nodes("Hydronic"))
                Dim productsNode = ProjectTree.Nodes(ProductsNodeName)
                productsNode.Nodes.Clear()
                LoadProductsSubTree(productsNode)
                If selectedName IsNot Nothing Then ProjectTree.SelectedNode = ProjectTree.Nodes.Find(selectedName, True).FirstOrDefault
        End Select
        If TypeOf _CurrentPanel Is IReceivesActions Then Return CType(_CurrentPanel, IReceivesActions).Action(cmd, arg)
        Return False
    End Function

    Public Sub ProcessKeyStroke(lAlt As Boolean, lCtrl As Boolean, lShift As Boolean, KeyCode As Keys) Implements IReceivesActions.ProcessKeyStroke
        If TypeOf _CurrentPanel Is IReceivesActions Then CType(_CurrentPanel, IReceivesActions).ProcessKeyStroke(lAlt, lCtrl, lShift, KeyCode)
    End Sub
#End Region

#Region "ToolSet"
    ''' <summary>
    ''' The libraries button merged with the tools of the panel shown.
    ''' </summary>
    Public ReadOnly Property ToolSet As Toolset Implements IHasToolSet.ToolSet
        Get
            If _OwnToolSet Is Nothing Then
                Dim groupLibraries As New RibbonGroup("GroupLibraries", L("Libraries", "Βιβλιοθήκες"))
                groupLibraries.AddTool(New Button("OpenLibraries", L("Libraries", "Βιβλιοθήκες"), "", "Common\library_16.png", "Common\library_32.png", Tool.ToolSize.Large))
                _OwnToolSet = Toolset.GetToolset("TabGeneral", L("General", "Γενικά"), New List(Of RibbonGroup) From {groupLibraries})
            End If
            Dim childSet = If(TypeOf _CurrentPanel Is IHasToolSet, CType(_CurrentPanel, IHasToolSet).ToolSet, Nothing)
            Return If(childSet Is Nothing, _OwnToolSet, New Toolset(_OwnToolSet, childSet))
        End Get
    End Property

    Public Sub UpdateMyToolset(ToolKey As String, e As ToolStateChangedEventArgs) Implements IHasToolSet.UpdateMyToolset
        If TypeOf _CurrentPanel Is IHasToolSet Then CType(_CurrentPanel, IHasToolSet).UpdateMyToolset(ToolKey, e)
    End Sub
#End Region

#Region "Help and localization"
    Public ReadOnly Property HelpTopic As String Implements IHasHelp.HelpTopic
        Get
            If TypeOf _CurrentPanel Is IHasHelp Then Return CType(_CurrentPanel, IHasHelp).HelpTopic
            Return "project/parameters"
        End Get
    End Property

    Public Sub Localize(language As String) Implements ILocalizable.Localize
        _Panels.Values.OfType(Of ILocalizable).ToList.ForEach(Sub(p) p.Localize(language))
    End Sub

    Public ReadOnly Property ResxFiles As List(Of String) Implements ILocalizable.ResxFiles
        Get
            Return Localization.ResourceFiles.GetResxFiles(Name)
        End Get
    End Property
#End Region

End Class
End Namespace
