' Hosts the project's general-settings view: a tree on the left whose nodes carry either a
' sub-panel or product tables in their Tag, and a right-hand area where every sub-panel is docked
' to fill and the chosen one is brought to the front. The constructor builds the sub-panels,
' localizes them, fills the tree and then sets tool visibility, while the ribbon toolset is built
' lazily on first access and reshaped as the selection changes. Commands arrive through Action,
' which prints one of the installation documents to PDF, refreshes after undo and redo, or
' forwards the command to the selected node's panel or to the products panel. Data changes and
' toolset updates raised by sub-panels are relayed outward through this control's own events, and
' the products panel asks this control whether a product table may be removed.
Imports VelmeMex.Applications
Imports VelmeMex.Applications.MainForms
Imports VelmeMex.Documents
Imports VelmeMex.Electrical.Elements
Imports VelmeMex.Imaging
Imports VelmeMex.Licensing
Imports VelmeMex.Localization
Imports VelmeMex.Serialization.WindowsForms
Imports VelmeMex.WindowsForms
Imports VelmeMex.WindowsForms.Toolsets
Imports VelmeMex.NationalStandards.UI
Imports VelmeMex.NationalStandards
Imports VelmeMex.Products
Imports VelmeMex.Products.UI
Imports VelmeMex.Electrical.Products
Imports VelmeMex.Reports.Win
Imports VelmeMex.Undo
Imports VelmeMex.Electrical.UI
Imports VelmeMex.Electrical.Installations.Reports
Imports Infragistics.Win.UltraWinGrid

Namespace Installations.UI
Public Class pnlInstallationsGeneral
    Implements IHasToolSet
    Implements ILocalizable
    Implements IRaisesGenericEvent
    Implements IReceivesActions
    Implements IDataChanger
    Implements IHasHelp

    ''' <summary>
    ''' Events the hosting form listens to; DataChanged and UpdateVisualisedToolset are also raised
    ''' on behalf of the sub-panels, which is how their undo commands and ribbon changes reach the
    ''' host.
    ''' </summary>
    Public Event FocusRibbonTab(ToolsetTabKey As String) Implements IHasToolSet.FocusRibbonTab
    Public Event GetTool As IHasToolSet.GetToolEventHandler Implements IHasToolSet.GetTool
    Public Event DataChanged(Command As Undo.Command, sender As Object) Implements IDataChanger.DataChanged
    Public Event UpdateVisualisedToolset(Element As Object, DeleteExisting As Boolean) Implements IHasToolSet.UpdateVisualisedToolset
    Public Event GenericEvent(sender As Object, name As String, ByRef arg As Object) Implements IRaisesGenericEvent.GenericEvent
    Public Event DeleteRibbonGroupTools(RibbonGroupName As String) Implements IHasToolSet.DeleteRibbonGroupTools

    Public Sub ProcessKeyStroke(lAlt As Boolean, lCtrl As Boolean, lShift As Boolean, KeyCode As Keys) Implements IReceivesActions.ProcessKeyStroke
    End Sub

    ''' <summary>
    ''' Built once by the ToolSet property. CheckYdeVersionAndShowHideButtons and Action read this
    ''' field directly and so rely on the property having run first, which the constructor ensures
    ''' because EnableDisableTools reads ToolSet.
    ''' </summary>
    Private WithEvents _toolSet As Toolset

    ''' <summary>
    ''' Project that every sub-panel edits; set once in the constructor before any sub-panel is
    ''' created.
    ''' </summary>
    Private _Project As ElectricalProject
    ''' <summary>
    ''' Each sub-panel is created once in InitializeSubPanels, stored in the Tag of its tree node,
    ''' and compared by reference in HandleUndoRedo, EnableDisableTools and MyTree_AfterSelect to
    ''' tell which one is showing.
    ''' </summary>
    Private WithEvents _pnlYDE As pnlInstallationsYDE
    Private WithEvents _pnlElectrician As pnlInstallationsElectrician
    Private WithEvents _pnlConsumer As pnlInstallationsConsumer
    Private WithEvents _pnlHandover As pnlInstallationsHandover
    Private WithEvents _pnlProtocol As pnlInstallationsProtocol
    Private WithEvents _pnlYDKE As pnlInstallationsYDKETables
    Private WithEvents _pnlEditPrintSettings As pnlEditSettings
    Private WithEvents _pnlElectricalCable As pnlElectricalCable
    Private WithEvents _pnlElectricalSolar As pnlElectricalSolar
    Private WithEvents _pnlElectricalNetwork As pnlElectricalNetwork
    Private WithEvents _pnlElectricalSurgeProtection As pnlElectricalSurgeProtection
    Private WithEvents _pnlelectricalEarthing As pnlElectricalEarthing
    Private WithEvents _pnlelectricalMaterials As pnlElectricalMaterials
    Private WithEvents _pnlBillOfQuantities As pnlElectricalProjectBOQ
    Private WithEvents _pnlProducts As pnlProjectProducts
    Private WithEvents _pnlClimateData As pnlProjectClimateData
    ''' <summary>
    ''' Name of the tree node under which product categories and tables are listed; HelpTopic
    ''' compares the selected node against it to give the libraries help topic.
    ''' </summary>
    Private Const constProductsNodeName As String = "ProjectBIMlibraries"
    ''' <summary>
    ''' Control list for this form, keyed on the form Name under the electricalinstallations folder;
    ''' it supplies localized strings through _strings and GetString and is refreshed by Update
    ''' after undo and redo and whenever the control becomes visible.
    ''' </summary>
    Private WithEvents _Controls As XControlList
    Private _ClipboardSerializer As ClipboardSerializer = New ClipboardSerializer()

    ''' <summary>
    ''' Chooses a help topic from the selected node in priority order: a Tag that carries its own
    ''' help topic wins, then the products root node, then a category node (Name starting with C:)
    ''' or a table node, both of which defer to the products panel. With no selection, or any other
    ''' node, the general project parameters topic is returned.
    ''' </summary>
    Public ReadOnly Property HelpTopic As String Implements IHasHelp.HelpTopic
        Get

            Dim RetVal As String = "project/parameters"

            If ProjectTree.SelectedNode Is Nothing Then Return RetVal

            If TypeOf ProjectTree.SelectedNode.Tag Is IHasHelp Then
                RetVal = CType(ProjectTree.SelectedNode.Tag, IHasHelp).HelpTopic
            ElseIf ProjectTree.SelectedNode.Name = constProductsNodeName Then
                RetVal = "project/parameters/libraries"
            ElseIf ProjectTree.SelectedNode.Name.StartsWith("C:") OrElse TypeOf ProjectTree.SelectedNode.Tag Is ModelTable Then
                RetVal = _pnlProducts.HelpTopic
            End If

            Return RetVal

        End Get
    End Property

    ''' <summary>
    ''' Looks up a localized string by key, merging any extra parameters into it; when _Controls has
    ''' not been created yet it returns a fixed fallback text instead of throwing.
    ''' </summary>
    Private ReadOnly Property _strings(p1 As String, ParamArray param As String()) As String
        Get
            Return If(_Controls IsNot Nothing, _Controls.GetMergedString(p1, param), "{p1} not found")
        End Get
    End Property

    Public ReadOnly Property ResxFiles As List(Of String) Implements ILocalizable.ResxFiles
        Get
            Return ResourceFiles.GetResxFiles(Name)
        End Get
    End Property

    ''' <summary>
    ''' Order matters: _Controls must exist before any _strings lookup, the sub-panels must exist
    ''' before Localize and LoadMyTree because both touch them and the tree stores them in node
    ''' tags, and EnableDisableTools comes after LoadMyTree because it reads the selected node. Its
    ''' first read of ToolSet is also what builds the ribbon.
    ''' </summary>
    Sub New(project As ElectricalProject)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _Project = project

        Call SetIcons()

        _Controls = New XControlList(Me, "electricalinstallations\" & Name)

        InitializeSubPanels()

        Call VelmeMex.WindowsForms.Fonts.SetFont(Me)
        Call Localize(Application.Current.Language)

        Call LoadMyTree()

        Call EnableDisableTools()

        VelmeMex.WindowsForms.Treeview.SetTreeViewTheme(ProjectTree)
    End Sub
    ''' <summary>
    ''' Assigns images to the four product context-menu items; their texts are set separately in
    ''' Localize.
    ''' </summary>
    Private Sub SetIcons()
        cmnuAddTable.Image = VelmeMex.Imaging.Utils.GetImage("Common\Add.png")
        cmnuRemoveTable.Image = VelmeMex.Imaging.Utils.GetImage("Common\Delete.png")
        cmnuResetTable.Image = VelmeMex.Imaging.Utils.GetImage("Common\update.png")
        cmnuSetDefaultTable.Image = VelmeMex.Imaging.Utils.GetImage("Common\check_16.png")
    End Sub
    ''' <summary>
    ''' Builds a new list on every call, holding the same panel instances in a fixed order, so
    ''' callers can apply one operation to every sub-panel. Until InitializeSubPanels has run, every
    ''' entry is Nothing.
    ''' </summary>
    Private ReadOnly Property SubPanels As IEnumerable(Of Control)
        Get
            Dim lList As List(Of Control) = New List(Of Control)
            lList.Add(_pnlEditPrintSettings)
            lList.Add(_pnlElectrician)
            lList.Add(_pnlYDE)
            lList.Add(_pnlConsumer)
            lList.Add(_pnlProtocol)
            lList.Add(_pnlHandover)

            lList.Add(_pnlElectricalCable)
            lList.Add(_pnlElectricalSolar)
            lList.Add(_pnlElectricalNetwork)
            lList.Add(_pnlElectricalSurgeProtection)
            lList.Add(_pnlelectricalEarthing)
            lList.Add(_pnlelectricalMaterials)
            lList.Add(_pnlYDKE)
            lList.Add(_pnlBillOfQuantities)
            lList.Add(_pnlProducts)
            lList.Add(_pnlClimateData)

            Return lList
        End Get
    End Property

    ''' <summary>
    ''' Creates every sub-panel for the same project, docks them all to fill the right-hand side of
    ''' the split container, and subscribes to their events. Because all the panels overlap in one
    ''' place, showing a panel later means bringing it to the front rather than adding or removing
    ''' it.
    ''' </summary>
    Private Sub InitializeSubPanels()
        ' The print-settings panel works on the project's report settings rather than on the
        ' project itself.
        _pnlEditPrintSettings = New pnlEditSettings(_Project.ReportSettings, pnlEditSettings.Modes.ProjectSettings, True)
        _pnlElectrician = New pnlInstallationsElectrician(_Project)
        _pnlYDE = New pnlInstallationsYDE(_Project)
        _pnlConsumer = New pnlInstallationsConsumer(_Project)
        _pnlProtocol = New pnlInstallationsProtocol(_Project)
        _pnlHandover = New pnlInstallationsHandover(_Project)

        _pnlYDKE = New pnlInstallationsYDKETables(_Project)

        _pnlElectricalCable = New pnlElectricalCable(_Project)
        _pnlElectricalSolar = New pnlElectricalSolar(_Project)
        _pnlElectricalNetwork = New pnlElectricalNetwork(_Project)
        _pnlElectricalSurgeProtection = New pnlElectricalSurgeProtection(_Project)
        _pnlelectricalEarthing = New pnlElectricalEarthing(_Project)
        _pnlelectricalMaterials = New pnlElectricalMaterials(_Project)

        _pnlClimateData = New pnlProjectClimateData(_Project, False)
        _pnlBillOfQuantities = New pnlElectricalProjectBOQ(_Project)

        ' The products panel is given the shared ProjectTree as well as the project.
        _pnlProducts = New pnlProjectProducts(ProjectTree, _Project)


        ' Each read of SubPanels builds a new list but yields the same panel instances, so
        ' docking, adding and wiring all reach the same objects.
        SubPanels.ToList().ForEach(Sub(p) p.Dock = DockStyle.Fill)

        SplitContainer1.Panel2.Controls.AddRange(SubPanels.ToArray())

        ' Only panels implementing each interface are wired: data changes are relayed by
        ' SubPanel_DataChanged, generic events go to _SubPanel_GenericEvent, and toolset updates
        ' are collapsed into a refresh of this control's first ribbon tab.
        SubPanels.OfType(Of IDataChanger).ToList().ForEach(Sub(p) AddHandler p.DataChanged, AddressOf SubPanel_DataChanged)
        SubPanels.OfType(Of IRaisesGenericEvent).ToList().ForEach(Sub(p) AddHandler p.GenericEvent, AddressOf _SubPanel_GenericEvent)
        SubPanels.OfType(Of IHasToolSet).ToList().ForEach(Sub(p) AddHandler p.UpdateVisualisedToolset, AddressOf _SubPanel_UpdateVisualisedToolset)

        ' The products panel also asks this control whether a table may be removed and reports
        ' table resets, which are applied through the project's library manager.
        AddHandler _pnlProducts.CanRemoveTable, AddressOf CanRemoveTableHandler
        AddHandler _pnlProducts.TableResetFromLibrary, AddressOf ProductsTableResetHandler
        AddHandler _pnlProducts.UpdateVisualisedToolset, AddressOf _SubPanel_UpdateVisualisedToolset
        ''Personnel grid event
        AddHandler _pnlYDKE.GridYDKEPersonnel.AfterSelectChange, AddressOf GridYDKEPersonnel_AfterSelectChange
        'Materials grid event
        AddHandler _pnlYDKE.GridYDKEMaterials.AfterSelectChange, AddressOf GridYDKEMaterials_AfterSelectChange


    End Sub

    Private ReadOnly Property ContextMenuItems() As ToolStripMenuItem()
        Get
            Return New ToolStripMenuItem() {cmnuAddTable, cmnuRemoveTable, cmnuResetTable, cmnuSetDefaultTable}
        End Get
    End Property
    ''' <summary>
    ''' Built lazily on the first read and cached in _toolSet, so every later read returns the same
    ''' ribbon. All groups go onto the TabGeneral tab; which ones are visible is decided afterwards
    ''' by CheckYdeVersionAndShowHideButtons and EnableDisableTools, not here.
    ''' </summary>
    Public ReadOnly Property ToolSet As Toolset Implements IHasToolSet.ToolSet
        Get
            If _toolSet Is Nothing Then

                _toolSet = New Toolset(Me.Name)

                _toolSet = Toolset.GetToolset("TabGeneral", "Electrical", "Γενικά στοιχεία")

                ' Captions of these first three groups come from _strings and so follow the
                ' current language; most of the later groups use fixed captions.
                Dim lEquipmentFamiliesGroup As New RibbonGroup("GroupEquipmentFamilies", _strings("GroupEquipmentFamilies"))

                lEquipmentFamiliesGroup.AddTool(New Button("ImportFamily", _strings("ToolImportFamily"), _strings("ToolTipImportFamily"), "Common\import_projects_32.png", "Common\import_projects_32.png"))

                Dim lElectriciansGroup As New RibbonGroup("GroupElectrician", _strings("Electrician"))

                lElectriciansGroup.AddTool("SelectElectrician", _strings("toolSelectElectrician"), _strings("toolSelectElectrician"), Tool.ToolType.Button, "Common\helmet_db_16.png", "Common\helmet_db_32.png")
                lElectriciansGroup.AddTool("AddElectricianToLib", _strings("toolAddElectricianToLib"), _strings("toolAddElectricianToLib"), Tool.ToolType.Button, "Common\helmet_add_16.png", "Common\helmet_add_32.png")

                Dim lLibrariesGroup As New RibbonGroup("GroupLibraries", _strings("GroupLibraries"))
                lLibrariesGroup.AddTool("OpenLibraries", _strings("Libraries"), _strings("Libraries_Tooltip"), Tool.ToolType.Button, "Common\libraries_32.png", "Common\libraries_32.png")

                _toolSet.Ribbon.Tab("TabGeneral").Groups.Add(lEquipmentFamiliesGroup)
                _toolSet.Ribbon.Tab("TabGeneral").Groups.Add(lElectriciansGroup)
                _toolSet.Ribbon.Tab("TabGeneral").Groups.Add(lLibrariesGroup)

                Dim lPersonnelGroup As New RibbonGroup("Personnel", "Προσωπικό")

                lPersonnelGroup.AddTool(New Button("AddPersonnel", "Προσθήκη", "Προσθήκη προσωπικού", "Common\worker_add32.png", "Common\worker_add32.png"))
                ' Delete starts disabled and is enabled only by
                ' GridYDKEPersonnel_AfterSelectChange when at least one row is selected;
                ' DeleteMaterial below works the same way through the materials grid.
                lPersonnelGroup.AddTool(New Button("DeletePersonnel", "Διαγραφή", "", "Common\engineer_remove_16x16.png", "Common\workerdelete32.png", Enabled:=False))

                lPersonnelGroup.AddTool(New Button("AddPersonnelFromLibrary", "Εισαγωγή από βιβλιοθήκη", "Προσθήκη προσωπικού από την βιβλιοθήκη", "Common\workerlibrary32.png", "Common\workerlibrary32.png"))

                'Project Materials from end of structure (Bill of quantities)

                Dim lMaterialsGroup As New RibbonGroup("Materials", "Υλικά")

                lMaterialsGroup.AddTool(New Button("AddMaterialsFromProject", "Αυτόματη εισαγωγή υλικών από την προμέτρηση του έργου", "", "Common\switch_add_from_project32.png", "Common\switch_add_from_project32.png"))
                lMaterialsGroup.AddTool(New Button("AddMaterial", "Προσθήκη", "", "Common\switch_add32.png", "Common\switch_add32.png"))
                lMaterialsGroup.AddTool(New Button("DeleteMaterial", "Διαγραφή", "", "Common\switch_delete32.png", "Common\switch_delete32.png", Enabled:=False))

                lMaterialsGroup.AddTool(New Button("AddMaterialsFromLibrary", "Εισαγωγή από βιβλιοθήκη", "Προσθήκη υλικών από την βιβλιοθήκη", "Electrical\MaterialLibrary.png", "Electrical\MaterialLibrary.png"))


                ' Tool keys are matched in Action after lower-casing, so PrintYDENew arrives as
                ' printydenew. The optional-RCD tool uses the same key in both document groups, so
                ' either button runs the same print.
                Dim lGroup As RibbonGroup = New RibbonGroup("GroupNewYdeDocuments", "Νέα Εντυπα ΥΔΕ (μετά την 8.10.2021)")
                lGroup.AddTool("PrintYDENew", "Νέα ΥΔΕ ΕΛΟΤ60364", "Νέα Υπεύθυνη Δήλωση Εγκαταστάτη (μετά την 8.10.2021)", Tool.ToolType.Button, "Electrical\yde_32.png", "Electrical\yde_32.png")
                lGroup.AddTool("PrintInspectionProtocolNew", "Νέο Πρωτ. Ελέγχου", "Νέο Πρωτόκολλο Ελέγχου ΕΗΕ (μετά την 8.10.2021)", Tool.ToolType.Button, "Electrical\pe_32.png", "Electrical\pe_32.png")
                lGroup.AddTool("PrintOptionalRCDDocument", "ΕΠΕΔΔΡ", "Εντυπο Προαιρετικής Εγκατάστασης ΔΔΡ (ΕΠΕΔΔΡ)", Tool.ToolType.Button, "Electrical\pe_32.png", "Electrical\pe_32.png")
                lGroup.AddTool("PrintHandoverReportNew", "Καταγραφή Στοιχείων", "Εκθεση Παράδοσης (μετά την 8.10.2021)", Tool.ToolType.Button, "Electrical\ep_32.png", "Electrical\ep_32.png")
                _toolSet.Ribbon.Tab("TabGeneral").AddGroups(lGroup)


                Dim lOldGroup As RibbonGroup = New RibbonGroup("GroupOldYdeDocuments", "Παλαιά Εντυπα ΥΔΕ (πριν την 8.10.2021)")
                lOldGroup.AddTool("PrintYDEOld", "Παλαιά ΥΔΕ HD384", "Παλαιά Υπεύθυνη Δήλωση Εγκαταστάτη (πριν 8.10.2021)", Tool.ToolType.Button, "Electrical\yde_32.png", "Electrical\yde_32.png")
                lOldGroup.AddTool("PrintInspectionProtocolOld", "Παλαιό Πρωτ. Ελέγχου", "Παλαιό Πρωτόκολλο Ελέγχου ΕΗΕ (πριν 8.10.2021)", Tool.ToolType.Button, "Electrical\pe_32.png", "Electrical\pe_32.png")
                lOldGroup.AddTool("PrintOptionalRCDDocument", "ΕΠΕΔΔΡ", "Εντυπο Προαιρετικής Εγκατάστασης ΔΔΡ (ΕΠΕΔΔΡ)", Tool.ToolType.Button, "Electrical\pe_32.png", "Electrical\pe_32.png")
                lOldGroup.AddTool("PrintHandoverReportOld", "Εκθεση Παράδοσης", "Εκθεση Παράδοσης (πριν 8.10.2021)", Tool.ToolType.Button, "Electrical\ep_32.png", "Electrical\ep_32.png")
                _toolSet.Ribbon.Tab("TabGeneral").AddGroups(lOldGroup)

                ' Runs here because the two document groups must already exist for GetGroup to
                ' find them.
                CheckYdeVersionAndShowHideButtons()

                ' The YDKE printing group is added only with the YDKE licence module, or whenever
                ' a debugger is attached, regardless of the licence.
                If LicensingUtils.HasYDKEModule OrElse Debugger.IsAttached Then
                    Dim lYdkeGroup As RibbonGroup = New RibbonGroup("GroupYDKE", "ΥΔΚΕ")
                    lYdkeGroup.AddTool("PrintYDKE", _strings("PrintYDKE"), _strings("PrintYDKE"), Tool.ToolType.Button, "Electrical\yde_32.png", "Electrical\yde_32.png")
                    lYdkeGroup.AddTool("PrintYDKETables", "Συνημμένοι πίνακες", "Συνημμένοι πίνακες", Tool.ToolType.Button, "Electrical\pe_32.png", "Electrical\pe_32.png")
                    _toolSet.Ribbon.Tab("TabGeneral").AddGroups(lYdkeGroup)
                End If

                ' Personnel and materials groups go last and start visible; EnableDisableTools
                ' hides them unless the YDKE node is selected.
                _toolSet.Ribbon.Tab("TabGeneral").AddGroups(lPersonnelGroup, lMaterialsGroup)

            End If

            Return _toolSet
        End Get
    End Property

    ''' <summary>
    ''' Shows the document groups matching the project's YDE version: YDE2021 shows only the new
    ''' group, UnKnown shows both, and any other version shows only the old group. Uses _toolSet
    ''' directly, so it must not run before the ToolSet property has built it.
    ''' </summary>
    Private Sub CheckYdeVersionAndShowHideButtons()
        If _Project.YDE.Version = YDE.YDEVersion.YDE2021 Then
            _toolSet.GetGroup("GroupNewYdeDocuments").Visible = True
            _toolSet.GetGroup("GroupOldYdeDocuments").Visible = False
        ElseIf _Project.YDE.Version = YDE.YDEVersion.UnKnown Then
            _toolSet.GetGroup("GroupNewYdeDocuments").Visible = True
            _toolSet.GetGroup("GroupOldYdeDocuments").Visible = True
        Else
            _toolSet.GetGroup("GroupNewYdeDocuments").Visible = False
            _toolSet.GetGroup("GroupOldYdeDocuments").Visible = True
        End If

    End Sub

    ''' <summary>
    ''' Applies a tool state change to the cached toolset and asks the host to redraw it without
    ''' deleting the existing ribbon items.
    ''' </summary>
    Public Sub UpdateMyToolset(ToolKey As String, e As ToolStateChangedEventArgs) Implements IHasToolSet.UpdateMyToolset
        _toolSet.UpdateToolState(ToolKey, e)
        RaiseEvent UpdateVisualisedToolset(ToolSet, False)
    End Sub
    ''' <summary>
    ''' Dispatches a command by its lower-cased name, so callers may use any casing. Most branches
    ''' fall through to EnableDisableTools and return True; two exits skip it: the YDE version
    ''' change returns True after its own refresh, and setdefaulttable returns False when the
    ''' selected node has no Tag. Unmatched commands go to the selected node's panel when it handles
    ''' actions, or to the products panel for category and table nodes, and are otherwise dropped
    ''' while still returning True.
    ''' </summary>
    Public Function Action(cmd As String, Optional arg As Object = Nothing) As Boolean Implements IReceivesActions.Action
        Select Case cmd.ToLowerInvariant
            ' A YDE version change reshows the document groups, redraws the general tab, lets the
            ' protocol panel react, and re-raises the event so the host hears of it too.
            Case "ydeversionchanged"
                CheckYdeVersionAndShowHideButtons()
                RaiseEvent UpdateVisualisedToolset(_toolSet.Ribbon.Tab("TabGeneral"), False)
                _pnlProtocol.Action(cmd, arg)
                RaiseEvent GenericEvent(Me, cmd, arg)
                Return True
            ' Marks the selected table as its category's default and rebuilds that category's
            ' nodes, so the bold text and check overlay move to the new default. Nodes whose Tag
            ' is not a table are left alone.
            Case "setdefaulttable"
                If ProjectTree.SelectedNode.Tag Is Nothing Then Return False
                If TypeOf ProjectTree.SelectedNode.Tag Is ModelTable Then
                    Dim t As ModelTable = ProjectTree.SelectedNode.Tag
                    Dim cat As Categories = Manager.Instance.GetModelTableCategory(t)
                    _Project.ElectricalSettings.SetAsDefault(cat.ToString, ProjectTree.SelectedNode.Tag)
                    RefreshCategoryNode(cat)
                End If
            Case "importfamily"
                _pnlProducts.Action("importfamily", arg)
            Case "openlibraries"
                ' The libraries form is shown maximized and modally, so Action does not continue
                ' until it is closed.
                CType(FormsApplication.Current.LibrariesForm, Form).WindowState = FormWindowState.Maximized
                CType(FormsApplication.Current.LibrariesForm, Form).ShowDialog()
            ' After any undo, redo or new command the showing panel is refreshed from the project.
            Case "afterundo", "afterredo", "afterdo"
                HandleUndoRedo()
            Case "printydenew"
                PrintYDEElot60364()
            Case "printydeold"
                PrintYDEElot384()
            Case "printydke"
                PrintYDKE()
            Case "printydketables"
                PrintYDKETables()
            Case "printhandoverreportold"
                PrintHandoverOld()
            Case "printhandoverreportnew"
                PrintHandoverELOT60364()
            Case "printinspectionprotocolold"
                PrintInspectionProtocol()
            Case "printinspectionprotocolnew"
                PrintInspectionProtocolELOT60364()
            Case "printoptionalrcddocument"
                PrintOptionalRCD()
            ' Category nodes are recognised by the C: prefix in their Name because their Tag is a
            ' table collection rather than a panel.
            Case Else
                If ProjectTree.SelectedNode IsNot Nothing Then
                    If TypeOf (ProjectTree.SelectedNode.Tag) Is IReceivesActions Then
                        CType(ProjectTree.SelectedNode.Tag, IReceivesActions).Action(cmd, arg)
                    ElseIf ProjectTree.SelectedNode.Name.StartsWith("C:") Then
                        _pnlProducts.Action(cmd, arg)
                    ElseIf TypeOf ProjectTree.SelectedNode.Tag Is ModelTable Then
                        _pnlProducts.Action(cmd, arg)
                    End If
                End If
        End Select
        Call EnableDisableTools()
        Return True
    End Function
    ''' <summary>
    ''' Refreshes the form's control list, then only the sub-panel whose tree node is selected,
    ''' found by comparing the node Tag to each panel reference. Panels not listed, such as the
    ''' print-settings and products panels, get no refresh here, and with nothing selected only the
    ''' control list is updated.
    ''' </summary>
    Private Sub HandleUndoRedo()
        _Controls.Update()
        If ProjectTree.SelectedNode IsNot Nothing AndAlso ProjectTree.SelectedNode.Tag IsNot Nothing Then
            Select Case True
                Case ProjectTree.SelectedNode.Tag Is _pnlElectrician
                    _pnlElectrician.UpdateControls()
                Case ProjectTree.SelectedNode.Tag Is _pnlYDE
                    _pnlYDE.UpdateControls()
                Case ProjectTree.SelectedNode.Tag Is _pnlProtocol
                    _pnlProtocol.UpdateControls()
                Case ProjectTree.SelectedNode.Tag Is _pnlHandover
                    _pnlHandover.UpdateControls()
                Case ProjectTree.SelectedNode.Tag Is _pnlConsumer
                    _pnlConsumer.UpdateControls()
                Case ProjectTree.SelectedNode.Tag Is _pnlYDKE
                    _pnlYDKE.UpdateControls()
                Case ProjectTree.SelectedNode.Tag Is _pnlElectricalCable
                    _pnlElectricalCable.UpdateControls()
                Case ProjectTree.SelectedNode.Tag Is _pnlElectricalSolar
                    _pnlElectricalSolar.UpdateControls()
                Case ProjectTree.SelectedNode.Tag Is _pnlElectricalNetwork
                    _pnlElectricalNetwork.UpdateControls()
                Case ProjectTree.SelectedNode.Tag Is _pnlElectricalSurgeProtection
                    _pnlElectricalSurgeProtection.UpdateControls()
                Case ProjectTree.SelectedNode.Tag Is _pnlelectricalEarthing
                    _pnlelectricalEarthing.UpdateControls()
                Case ProjectTree.SelectedNode.Tag Is _pnlelectricalMaterials
                    _pnlelectricalMaterials.UpdateControls()
                Case ProjectTree.SelectedNode.Tag Is _pnlBillOfQuantities
                    _pnlBillOfQuantities.UpdateControls()
                Case ProjectTree.SelectedNode.Tag Is _pnlClimateData
                    _pnlClimateData.UpdateControls()
            End Select

        End If
    End Sub

    ''' <summary>
    ''' Shows the electrician group only while the electrician node is selected, and the personnel
    ''' and materials groups only while the YDKE node is selected; with no selection all three are
    ''' hidden. The whole ribbon is then sent to the host without clearing it.
    ''' </summary>
    Private Sub EnableDisableTools()
        ToolSet.GetGroup("GroupElectrician").Visible = ProjectTree.SelectedNode IsNot Nothing AndAlso ProjectTree.SelectedNode.Tag Is _pnlElectrician
        Dim lShowYDKEPersonnel As Boolean = ProjectTree.SelectedNode IsNot Nothing AndAlso ProjectTree.SelectedNode.Tag Is _pnlYDKE
        ToolSet.GetGroup("Personnel").Visible = lShowYDKEPersonnel
        ToolSet.GetGroup("Materials").Visible = lShowYDKEPersonnel
        RaiseEvent UpdateVisualisedToolset(ToolSet.Ribbon, False)
    End Sub

    ''' <summary>
    ''' Localizes the form's own controls, then the products and climate panels explicitly, then the
    ''' context-menu texts, then every sub-panel that supports localization. The reset item gets no
    ''' text here.
    ''' </summary>
    Public Sub Localize(Language As String) Implements ILocalizable.Localize
        _Controls.Localize(Language)
        _pnlProducts.Localize(Language)
        _pnlClimateData.Localize(Language)
        cmnuAddTable.Text = _strings("cmnuAddTable")
        cmnuRemoveTable.Text = _strings("cmnuRemoveTable")
        cmnuSetDefaultTable.Text = _strings("cmnuSetDefaultTable")
        SubPanels.OfType(Of ILocalizable).ToList().ForEach(Sub(p) p.Localize(Language))
    End Sub

    ''' <summary>
    ''' Reports whether the clipboard holds data in the named YDKE materials format.
    ''' </summary>
    Private Function CanPasteMaterials() As Boolean
        Return VelmeMex.WindowsForms.Util.ClipboardContainsData("YDKE_Materials")
    End Function

    ''' <summary>
    ''' Reports whether the clipboard holds data in the named YDKE personnel format.
    ''' </summary>
    Private Function CanPastePersonnel() As Boolean
        Return VelmeMex.WindowsForms.Util.ClipboardContainsData("YDKE_Personnel")

    End Function

    ''' <summary>
    ''' Builds a fresh 32-bit image list for the tree on each call. Fixed keys serve the panel
    ''' nodes; for every product category it adds two images, one keyed by the category name and one
    ''' keyed with a Def prefix that carries a check overlay in the upper left, which
    ''' SetNodeAppearanceAsDefault switches to. For the ElectricMotors category the keys are
    ''' ElectricMotors and DefElectricMotors.
    ''' </summary>
    Private Function GetTreeImageList() As ImageList
        Dim lImageList As New ImageList
        lImageList.ColorDepth = ColorDepth.Depth32Bit

        With lImageList
            .Images.Add("Cable", VelmeMex.Imaging.Utils.GetImage("Common\cable16.png"))
            .Images.Add("ClimateData", VelmeMex.Imaging.Utils.GetImage("Common\Globe1_16x16.png"))
            .Images.Add("Consumer", VelmeMex.Imaging.Utils.GetImage("Common\user16.png"))
            .Images.Add("Document", VelmeMex.Imaging.Utils.GetImage("Common\report_16.png"))
            .Images.Add("DrawingSettings", VelmeMex.Imaging.Utils.GetImage("Common\drawing_document_16.png"))
            .Images.Add("Electrician", VelmeMex.Imaging.Utils.GetImage("Common\helmet.png"))
            .Images.Add("EOQ", VelmeMex.Imaging.Utils.GetImage("Common\table_sum.png"))
            .Images.Add("Loads", VelmeMex.Imaging.Utils.GetImage("Common\plug-fugue.png"))
            .Images.Add("Materials", VelmeMex.Imaging.Utils.GetImage("Common\switch.png"))
            .Images.Add("Products", VelmeMex.Imaging.Utils.GetImage("Common\folder_active.png"))
            .Images.Add("Solar", VelmeMex.Imaging.Utils.GetImage("Common\summer16x16.png"))
            .Images.Add("Special", VelmeMex.Imaging.Utils.GetImage("Common\settings_16.png"))
            .Images.Add("Surge", VelmeMex.Imaging.Utils.GetImage("Electrical\panel_yellow.png"))
            .Images.Add("Table", VelmeMex.Imaging.Utils.GetImage("Common\table.png"))
            .Images.Add("VoltageDrop", VelmeMex.Imaging.Utils.GetImage("Common\cable_voltage.png"))


            Manager.Instance.ProductCategories.ForEach(Sub(c)
                                                           .Images.Add(c.ToString, VelmeMex.Imaging.Utils.GetImage(Manager.Instance.ImageName(c)))
                                                           .Images.Add("Def" & c.ToString, VelmeMex.Imaging.Utils.MergeImage(Manager.Instance.ImageName(c), "Overlays\check_small.png", VelmeMex.Imaging.Utils.OverlayPosition.UpperLeft))
                                                       End Sub)

        End With

        Return lImageList

    End Function

    ''' <summary>
    ''' Creates a node whose Name is the lookup key, whose image is used both selected and
    ''' unselected, and whose Tag is the panel it shows.
    ''' </summary>
    Private Function GetTreeNode(name As String, text As String, imageKey As String, tag As Object) As TreeNode

        Dim mSelectedNode As New TreeNode(text) With {
            .Name = name,
            .ImageKey = imageKey,
            .SelectedImageKey = imageKey,
            .Tag = tag
        }

        Return mSelectedNode

    End Function

    ''' <summary>
    ''' Rebuilds the whole tree from scratch: clears it, attaches a new image list, adds the fixed
    ''' panel nodes in display order, adds the YDKE and climate-data nodes only when their licence
    ''' modules are present, appends the products subtree and selects the first node.
    ''' </summary>
    Private Sub LoadMyTree(Optional mNode As Object = Nothing)

        Dim mSelectedNode As TreeNode = mNode

        ProjectTree.Nodes.Clear()
        ProjectTree.ImageList = GetTreeImageList()

        Dim lTreeList As List(Of TreeNode)

        lTreeList = New List(Of TreeNode) From {
            GetTreeNode("Electrician", _strings("Electrician"), "Electrician", _pnlElectrician),
            GetTreeNode("Drawing-Settings", "Ρυθμίσεις σχεδίων", "DrawingSettings", _pnlEditPrintSettings),
            GetTreeNode("Consumer", _strings("Consumer"), "Consumer", _pnlConsumer),
            GetTreeNode("YDE", "Υπεύθυνη Δήλωση Εγκαταστάτη (ΥΔΕ)", "Document", _pnlYDE),
            GetTreeNode("InspectionProtocol", "Κατηγορία ΕΗΕ, Ημερομηνία επανελέγχου", "Document", _pnlProtocol),
            GetTreeNode("HandoverReport", "Καταγραφή Στοιχείων ΕΗΕ", "Document", _pnlHandover),
            GetTreeNode("Network", "Ηλεκτρικό δίκτυο, ρυθμίσεις", "VoltageDrop", _pnlElectricalNetwork),
            GetTreeNode("SurgeProtection", "Προστασία από υπερτάσεις, ρυθμίσεις", "Surge", _pnlElectricalSurgeProtection),
            GetTreeNode("Cable", "Καλώδια, ρυθμίσεις", "Cable", _pnlElectricalCable),
            GetTreeNode("Solar", "Φωτοβολταϊκά, ρυθμίσεις", "Solar", _pnlElectricalSolar),
            GetTreeNode("Materials", "Υλικά πινάκων, ρυθμίσεις", "Materials", _pnlelectricalMaterials),
            GetTreeNode("Special", "Σύστημα γείωσης", "Special", _pnlelectricalEarthing),
            GetTreeNode("EOQ", "Προμέτρηση Έργου", "EOQ", _pnlBillOfQuantities)
        }

        lTreeList.ForEach(Sub(n) ProjectTree.Nodes.Add(n))

        ' Without the YDKE module the YDKE panel still exists but has no tree node, so tree
        ' selection never shows it.
        If LicensingUtils.HasYDKEModule Then
            lTreeList = New List(Of TreeNode) From {
                GetTreeNode("YDKE", "Υπεύθυνη Δήλωση Καλής Εκτέλεσης (ΥΔΚΕ)", "Document", _pnlYDKE)
            }
            lTreeList.ForEach(Sub(n) ProjectTree.Nodes.Add(n))
        End If

        If LicensingUtils.HasNetMeteringFloorPlanDesignerModule Then
            lTreeList = New List(Of TreeNode) From {
                                                                      GetTreeNode("ClimateData", SimpleLocalization.L("Climate data", "Κλιματικά δεδομένα"), "ClimateData", _pnlClimateData)
                                                                      }
            lTreeList.ForEach(Sub(n) ProjectTree.Nodes.Add(n))
        End If

        LoadProductsSubTree()

        ' The first node is the electrician node, so after every rebuild the electrician node is
        ' the selection.
        ProjectTree.SelectedNode = ProjectTree.Nodes(0)
    End Sub

    ''' <summary>
    ''' Adds the products root node and, under it, one node per product category named C: plus the
    ''' category's integer value (value 3 gives C:3) with the category's table collection as Tag,
    ''' then one node per table named T: plus its guid with the table as Tag. Every category and
    ''' table node carries the products context menu, and tables the project marks as default get
    ''' the bold, check-overlay look.
    ''' </summary>
    Private Sub LoadProductsSubTree()

        Dim rootNode As TreeNode = ProjectTree.Nodes.Add(constProductsNodeName, _Controls.GetString("MyTreeElectricalProducts"), "Folder", "Folder")
        rootNode.Expand()

        Manager.Instance.ProductCategories.ForEach(Sub(c)
                                                       Dim lText As String = Manager.Instance.GetLocalizedCategoryName(c)
                                                       Dim nTableHeader As TreeNode = rootNode.Nodes.Add($"C:{CInt(c)}", lText, c.ToString, c.ToString)
                                                       nTableHeader.Tag = _Project.GetProductTables(c)
                                                       nTableHeader.ContextMenuStrip = cmnuProducts

                                                       Dim l As List(Of ModelTable) = _Project.GetProductTables(c).ToList()
                                                       l.ForEach(Sub(t)
                                                                     Dim nTable As TreeNode = nTableHeader.Nodes.Add($"T:{t.guid}", t.FullName, c.ToString, c.ToString)
                                                                     nTable.Tag = t
                                                                     nTable.ContextMenuStrip = cmnuProducts
                                                                     If _Project.ElectricalSettings.IsDefault(t) Then
                                                                         SetNodeAppearanceAsDefault(nTable)
                                                                     End If

                                                                 End Sub)

                                                   End Sub)

    End Sub

    ''' <summary>
    ''' Rebuilds the table nodes beneath one category node after its tables or its default have
    ''' changed. The node is found by its C: name; only the first match is used, and if none is
    ''' found nothing happens. The category node's own Tag is left as it was.
    ''' </summary>
    Private Sub RefreshCategoryNode(cat As Categories)

        Dim lNodes As List(Of TreeNode) = VelmeMex.WindowsForms.Treeview.GetTreeNodesN(ProjectTree.Nodes, $"C:{CInt(cat)}")

        If lNodes.Count > 0 Then
            Dim lNode As TreeNode = lNodes(0)
            With lNode
                .Nodes.Clear()
                Dim l As List(Of ModelTable) = _Project.GetProductTables(cat).ToList()
                l.ForEach(Sub(t)
                              Dim nTable As TreeNode = lNode.Nodes.Add($"T:{t.guid}", t.FullName, cat.ToString, cat.ToString)
                              nTable.Tag = t
                              nTable.ContextMenuStrip = cmnuProducts
                              If _Project.ElectricalSettings.IsDefault(t) Then
                                  SetNodeAppearanceAsDefault(nTable)
                              End If

                          End Sub)
            End With
        End If

    End Sub

    ''' <summary>
    ''' Marks a node as its category's default with a bold font and the Def-prefixed image. Nodes
    ''' not yet in a tree are skipped, since the bold font is derived from the tree's font. Clearing
    ''' and then restoring Text after the font change makes the tree re-measure the node so the
    ''' wider bold text is not cut off.
    ''' </summary>
    Private Sub SetNodeAppearanceAsDefault(node As TreeNode)
        If node Is Nothing OrElse node.TreeView Is Nothing Then Return

        Dim lText As String = node.Text
        node.Text = ""
        node.NodeFont = New Font(node.TreeView.Font, FontStyle.Bold)
        node.Text = lText
        node.ImageKey = $"Def{node.ImageKey}"
        node.SelectedImageKey = node.ImageKey
    End Sub

    ''' <summary>
    ''' Reacts to a new selection in two independent steps. Category and table nodes bring the
    ''' products panel forward, enable Remove and Reset in the context menu only for a single table,
    ''' and send the host a merged toolset of this control's ribbon and the products panel's,
    ''' replacing existing tools. Nodes whose Tag is a panel bring that panel forward, refresh the
    ''' bill of quantities each time it is shown, replace the general tab only while this control is
    ''' visible, and update tool visibility. Nodes without a Tag do nothing.
    ''' </summary>
    Private Sub MyTree_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles ProjectTree.AfterSelect

        If e.Node.Tag Is Nothing Then Return

        If TypeOf (e.Node.Tag) Is IEnumerable(Of ModelTable) OrElse TypeOf (e.Node.Tag) Is ModelTable Then
            _pnlProducts.BringToFront()
            _pnlProducts.EnableDisableTools()

            Dim lCat As Categories
            If TypeOf (e.Node.Tag) Is ModelTable Then
                cmnuRemoveTable.Enabled = True
                cmnuResetTable.Enabled = True
                lCat = VelmeMex.WindowsForms.Treeview.GetNodeID(e.Node.Parent)
            Else
                cmnuRemoveTable.Enabled = False
                cmnuResetTable.Enabled = False
            End If
            Dim lNewToolset As Toolset = New Toolset(New Toolset() {ToolSet, _pnlProducts.Toolset})
            RaiseEvent UpdateVisualisedToolset(lNewToolset.Ribbon.Tab("TabGeneral"), True)
        End If

        If TypeOf (e.Node.Tag) Is Control Then
            CType(e.Node.Tag, Control).BringToFront()

            If e.Node.Tag Is _pnlBillOfQuantities Then _pnlBillOfQuantities.UpdateControls()

            If Visible Then
                RaiseEvent UpdateVisualisedToolset(ToolSet.Ribbon.Tab("TabGeneral"), True)
            End If
            Call EnableDisableTools()
        End If


    End Sub

    ''' <summary>
    ''' Selects the node under the mouse for any button, including right clicks, so the products
    ''' context menu and its commands act on the clicked node rather than the previous selection.
    ''' </summary>
    Private Sub MyTree_NodeMouseClick(sender As Object, e As TreeNodeMouseClickEventArgs) Handles ProjectTree.NodeMouseClick
        ProjectTree.SelectedNode = e.Node
    End Sub

    ''' <summary>
    ''' Builds the older YDE report as one section and shows it as a PDF. Printing is restricted
    ''' when the licence cannot print, and a watermark is added when the licence requires
    ''' watermarked reports. The title comes from the section, even page forcing is off, and the
    ''' file goes to the user's documents folder, named from project name and title with invalid
    ''' file-name characters removed: project Villa with title Report gives Villa - Report.pdf.
    ''' </summary>
    Private Sub PrintYDEElot384()

        Dim document As New Document("", Template.Reports(), "VelmeMex", "", "", Date.Now, "", True)
        document.AddDefaultStylesForElectrical()
        document.IsPrintRestricted = Not License.Instance.Restrictions.CanPrint
        document.IsWatermarked = VelmeMex.Licensing.License.Instance.Restrictions.WatermarkedReports
        document.Sections.Add(New Reports.YDE(document, _Project))
        document.Title = document.Sections(0).Title
        document.Sections.Item(0).ForceEvenPageCount = False
        Dim pdfConverter As New Documents.PDFConverter_UI
        Dim lname As String = VelmeMex.FileSystem.RemoveBadCharactersFromFileName($"{_Project.Name} - {document.Title}")
        Dim FilePath As String = Application.Current.Folders.MyDocumentsFolder($"{lname}.pdf")
        pdfConverter.ProduceView(document, FilePath, True)


    End Sub

    ''' <summary>
    ''' Same sequence as PrintYDEElot384, using the YDEELOT60364 section.
    ''' </summary>
    Private Sub PrintYDEElot60364()

        Dim document As New Document("", Template.Reports(), "VelmeMex", "", "", Date.Now, "", True)
        document.AddDefaultStylesForElectrical()
        document.IsPrintRestricted = Not License.Instance.Restrictions.CanPrint
        document.IsWatermarked = VelmeMex.Licensing.License.Instance.Restrictions.WatermarkedReports
        document.Sections.Add(New YDEELOT60364(document, _Project))

        document.Title = document.Sections(0).Title
        document.Sections.Item(0).ForceEvenPageCount = False
        Dim pdfConverter As New Documents.PDFConverter_UI
        Dim lname As String = VelmeMex.FileSystem.RemoveBadCharactersFromFileName($"{_Project.Name} - {document.Title}")
        Dim FilePath As String = Application.Current.Folders.MyDocumentsFolder($"{lname}.pdf")
        pdfConverter.ProduceView(document, FilePath, True)


    End Sub
    ''' <summary>
    ''' Same sequence as PrintYDEElot384, using the YDKE section; the ribbon offers this tool only
    ''' with the YDKE module or under a debugger.
    ''' </summary>
    Private Sub PrintYDKE()

        Dim document As New Document("", Template.Reports(), "VelmeMex", "", "", Date.Now, "", True)
        document.AddDefaultStylesForElectrical()
        document.IsPrintRestricted = Not License.Instance.Restrictions.CanPrint
        document.IsWatermarked = VelmeMex.Licensing.License.Instance.Restrictions.WatermarkedReports
        document.Sections.Add(New Installations.Reports.YDKE(document, _Project))

        document.Title = document.Sections(0).Title
        document.Sections.Item(0).ForceEvenPageCount = False
        Dim pdfConverter As New Documents.PDFConverter_UI
        Dim lname As String = VelmeMex.FileSystem.RemoveBadCharactersFromFileName($"{_Project.Name} - {document.Title}")
        Dim FilePath As String = Application.Current.Folders.MyDocumentsFolder($"{lname}.pdf")
        pdfConverter.ProduceView(document, FilePath, True)


    End Sub

    ''' <summary>
    ''' Same sequence as PrintYDEElot384, using the YDKETables section.
    ''' </summary>
    Private Sub PrintYDKETables()

        Dim document As New Document("", Template.Reports(), "VelmeMex", "", "", Date.Now, "", True)
        document.AddDefaultStylesForElectrical()
        document.IsPrintRestricted = Not License.Instance.Restrictions.CanPrint
        document.IsWatermarked = VelmeMex.Licensing.License.Instance.Restrictions.WatermarkedReports
        document.Sections.Add(New YDKETables(document, _Project))
        document.Title = document.Sections(0).Title
        document.Sections.Item(0).ForceEvenPageCount = False
        Dim pdfConverter As New Documents.PDFConverter_UI
        Dim lname As String = VelmeMex.FileSystem.RemoveBadCharactersFromFileName($"{_Project.Name} - {document.Title}")
        Dim FilePath As String = Application.Current.Folders.MyDocumentsFolder($"{lname}.pdf")
        pdfConverter.ProduceView(document, FilePath, True)


    End Sub

    ''' <summary>
    ''' Same sequence as PrintYDEElot384, using the HandoverReportOld section.
    ''' </summary>
    Private Sub PrintHandoverOld()

        Dim document As New Document("", Template.Reports(), "VelmeMex", "", "", Date.Now, "", True)
        document.AddDefaultStylesForElectrical()
        document.IsPrintRestricted = Not License.Instance.Restrictions.CanPrint
        document.IsWatermarked = VelmeMex.Licensing.License.Instance.Restrictions.WatermarkedReports
        document.Sections.Add(New HandoverReportOld(document, _Project))

        document.Title = document.Sections(0).Title
        document.Sections.Item(0).ForceEvenPageCount = False


        Dim pdfConverter As New Documents.PDFConverter_UI
        Dim lname As String = VelmeMex.FileSystem.RemoveBadCharactersFromFileName($"{_Project.Name} - {document.Title}")
        Dim FilePath As String = Application.Current.Folders.MyDocumentsFolder($"{lname}.pdf")
        pdfConverter.ProduceView(document, FilePath, True)


    End Sub

    ''' <summary>
    ''' Unlike the other print methods, passes Nothing instead of the current date to the document
    ''' and writes the file through ProducePDF rather than the PDF view.
    ''' </summary>
    Private Sub PrintHandoverELOT60364()

        Dim document As New Document("", Template.Reports(), "VelmeMex", "", "", Nothing, "", True)
        document.AddDefaultStylesForElectrical()
        document.IsPrintRestricted = Not License.Instance.Restrictions.CanPrint
        document.IsWatermarked = VelmeMex.Licensing.License.Instance.Restrictions.WatermarkedReports
        document.Sections.Add(New HandoverReport(document, _Project))
        document.Title = document.Sections(0).Title

        document.Sections.Item(0).ForceEvenPageCount = False

        Dim lname As String = VelmeMex.FileSystem.RemoveBadCharactersFromFileName($"{_Project.Name} - {document.Title}")
        Dim FilePath As String = Application.Current.Folders.MyDocumentsFolder($"{lname}.pdf")
        ProducePDF(FilePath, document)

    End Sub

    ''' <summary>
    ''' Writes the document to the given path with the licence's watermark text, then opens the file
    ''' with the program the system associates with it; a failure in either step is not caught here.
    ''' </summary>
    Private Sub ProducePDF(filePath As String, document As Document)

        Dim converter As New PDFConverter(License.Instance.WatermarkText1)
        converter.WritePdf(document, filePath)

        System.Diagnostics.Process.Start(filePath)
    End Sub

    ''' <summary>
    ''' Same sequence as PrintYDEElot384, using the InspectionProtocol section.
    ''' </summary>
    Private Sub PrintInspectionProtocol()

        Dim document As New Document("", Template.Reports(), "VelmeMex", "", "", Date.Now, "", True)
        document.AddDefaultStylesForElectrical()
        document.IsPrintRestricted = Not License.Instance.Restrictions.CanPrint
        document.IsWatermarked = VelmeMex.Licensing.License.Instance.Restrictions.WatermarkedReports
        document.Sections.Add(New Installations.Reports.InspectionProtocol(document, _Project))
        document.Title = document.Sections(0).Title
        document.Sections.Item(0).ForceEvenPageCount = False
        Dim pdfConverter As New Documents.PDFConverter_UI
        Dim lname As String = VelmeMex.FileSystem.RemoveBadCharactersFromFileName($"{_Project.Name} - {document.Title}")
        Dim FilePath As String = Application.Current.Folders.MyDocumentsFolder($"{lname}.pdf")
        pdfConverter.ProduceView(document, FilePath, True)


    End Sub

    ''' <summary>
    ''' Same sequence as PrintYDEElot384, using the InspectionProtocolELOT60364 section.
    ''' </summary>
    Private Sub PrintInspectionProtocolELOT60364()

        Dim document As New Document("", Template.Reports(), "VelmeMex", "", "", Date.Now, "", True)
        document.AddDefaultStylesForElectrical()
        document.IsPrintRestricted = Not License.Instance.Restrictions.CanPrint
        document.IsWatermarked = VelmeMex.Licensing.License.Instance.Restrictions.WatermarkedReports
        document.Sections.Add(New InspectionProtocolELOT60364(document, _Project))
        document.Title = document.Sections(0).Title
        document.Sections.Item(0).ForceEvenPageCount = False
        Dim pdfConverter As New Documents.PDFConverter_UI
        Dim lname As String = VelmeMex.FileSystem.RemoveBadCharactersFromFileName($"{_Project.Name} - {document.Title}")
        Dim FilePath As String = Application.Current.Folders.MyDocumentsFolder($"{lname}.pdf")
        pdfConverter.ProduceView(document, FilePath, True)


    End Sub
    ''' <summary>
    ''' Shows an error box and produces nothing when GetLowVoltagePinakesWithFinalLoadsRecursive on
    ''' the project's PPC node returns no entries; otherwise prints like the other documents.
    ''' </summary>
    Private Sub PrintOptionalRCD()

        If _Project.PPCNode.GetLowVoltagePinakesWithFinalLoadsRecursive.Count = 0 Then
            MsgBox("Δεν έχει οριστεί καμμία τερματική γραμμή με προαιρετικό το ΔΔΡ με IΔn <= 30 mA", MsgBoxStyle.Critical, "Εντυπο περί Προαιρετικής Εγκατάστασης ΔΔΡ (ΕΠΕΔΔΡ)")
        Else
            Dim document As New Document("", Template.Reports(), "VelmeMex", "", "", Date.Now, "", True)
            document.AddDefaultStylesForElectrical()
            document.IsPrintRestricted = Not License.Instance.Restrictions.CanPrint
            document.IsWatermarked = VelmeMex.Licensing.License.Instance.Restrictions.WatermarkedReports
            document.Sections.Add(New OptionalRCDDocument(document, _Project))

            document.Title = document.Sections(0).Title
            document.Sections.Item(0).ForceEvenPageCount = False

            Dim pdfConverter As New Documents.PDFConverter_UI
            Dim lname As String = VelmeMex.FileSystem.RemoveBadCharactersFromFileName($"{_Project.Name} - {document.Title}")
            Dim FilePath As String = Application.Current.Folders.MyDocumentsFolder($"{lname}.pdf")
            pdfConverter.ProduceView(document, FilePath, True)
        End If


    End Sub
    ''' <summary>
    ''' Relays a sub-panel's data change unchanged to the host, keeping the original sender.
    ''' </summary>
    Private Sub SubPanel_DataChanged(cmd As Command, sender As Object)
        RaiseEvent DataChanged(cmd, sender)
    End Sub
    ''' <summary>
    ''' Ignores what the sub-panel sent and always asks the host to replace its display with this
    ''' control's first ribbon tab.
    ''' </summary>
    Private Sub _SubPanel_UpdateVisualisedToolset(ToolElement As Object, DeleteExisting As Boolean)
        RaiseEvent UpdateVisualisedToolset(ToolSet.Ribbon.Tabs(0), True)
    End Sub

    ''' <summary>
    ''' Enables personnel deletion exactly when at least one grid row is selected, then redraws the
    ''' ribbon without clearing it.
    ''' </summary>
    Private Sub GridYDKEPersonnel_AfterSelectChange(sender As Object, e As Infragistics.Win.UltraWinGrid.AfterSelectChangeEventArgs)
        ToolSet.GetTool("DeletePersonnel").Enabled = _pnlYDKE.GridYDKEPersonnel.Selected.Rows.All.Any()
        RaiseEvent UpdateVisualisedToolset(ToolSet.Ribbon, False)
    End Sub

    ''' <summary>
    ''' Same rule as the personnel handler, applied to material deletion and the materials grid.
    ''' </summary>
    Private Sub GridYDKEMaterials_AfterSelectChange(sender As Object, e As Infragistics.Win.UltraWinGrid.AfterSelectChangeEventArgs)
        ToolSet.GetTool("DeleteMaterial").Enabled = _pnlYDKE.GridYDKEMaterials.Selected.Rows.All.Any()
        RaiseEvent UpdateVisualisedToolset(ToolSet.Ribbon, False)
    End Sub

    ''' <summary>
    ''' Handles requests from sub-panels by lower-cased name: a YDE version change is run through
    ''' Action, getunits answers through the ByRef argument with the project's units, and
    ''' reloadtablenodes rebuilds the category node given in arg, skipping a missing argument. Other
    ''' names are ignored.
    ''' </summary>
    Private Sub _SubPanel_GenericEvent(sender As Object, name As String, ByRef arg As Object)

        Select Case name.ToLowerInvariant
            Case "ydeversionchanged"
                Action("YdeVersionChanged", arg)
            Case "getunits"
                arg = _Project.Units
            Case "reloadtablenodes"
                If arg IsNot Nothing Then
                    RefreshCategoryNode(arg)
                End If

        End Select
    End Sub

    ''' <summary>
    ''' Decides whether the products panel may remove a table, answering through lOK and reason.
    ''' Checks run in order and the first that fails decides: a default table cannot go, nor one
    ''' used anywhere in the project, then per-category rules apply. An electric-motor table whose
    ''' RatedVoltage is exactly 400 is always refused. When removal is allowed, reason is left
    ''' untouched.
    ''' </summary>
    Private Sub CanRemoveTableHandler(table As ModelTable, ByRef lOK As Boolean, ByRef reason As ModelTable.CannotRemoveReason)
        lOK = True
        Dim cat As Categories = Manager.Instance.GetModelTableCategory(table)

        If _Project.ElectricalSettings.IsDefault(table) Then
            lOK = False
            reason = ModelTable.CannotRemoveReason.IsDefaultFamily
        Else
            Dim nCount As Integer = _Project.TableUsages(table).Count
            If nCount > 0 Then
                lOK = False
                reason = ModelTable.CannotRemoveReason.IsUsedInProject

            Else
                If cat = Categories.ElectricMotors Then
                    If CType(table, ElectricMotorTable).RatedVoltage = 400 Then
                        lOK = False
                        reason = ModelTable.CannotRemoveReason.CannotRemoveBecauseItIsTheLastDCGeneratorTable
                        Exit Sub
                    End If
                End If

                ' Generators are split at 1000: with sets rated 400 and 20000, removing the 400
                ' one is refused as the only one at or below 1000, and removing the 20000 one is
                ' refused as the only one above. The casts assume a table in this category is a
                ' DieselGeneratorTable.
                If cat = Categories.DieselGeneratorSets Then
                    If CType(table, DieselGeneratorTable).RatedVoltage <= 1000 AndAlso _Project.DieselGeneratorSets.Where(Function(t) t.RatedVoltage <= 1000).Count = 1 Then
                        lOK = False
                        reason = ModelTable.CannotRemoveReason.IsUniqueFamilyLVGenerator
                        Exit Sub
                    End If
                    If CType(table, DieselGeneratorTable).RatedVoltage > 1000 AndAlso _Project.DieselGeneratorSets.Where(Function(t) t.RatedVoltage > 1000).Count = 1 Then
                        lOK = False
                        reason = ModelTable.CannotRemoveReason.IsUniqueFamilyMVGenerator
                        Exit Sub
                    End If
                End If

                ' Transformers are split on V1 at 1: with V1 values 0.4, 0.4 and 20, either 0.4
                ' table may go but the 20 table is refused as the only one above 1.
                If cat = Categories.Transformers Then
                    If CType(table, TransformerTable).V1 <= 1 AndAlso _Project.Transformers.Where(Function(t) t.V1 <= 1).Count = 1 Then
                        lOK = False
                        reason = ModelTable.CannotRemoveReason.IsUniqueFamilyLVTransformer
                        Exit Sub
                    End If
                    If CType(table, TransformerTable).V1 > 1 AndAlso _Project.Transformers.Where(Function(t) t.V1 > 1).Count = 1 Then
                        lOK = False
                        reason = ModelTable.CannotRemoveReason.IsUniqueFamilyMVTransformer
                    Else

                    End If
                Else

                End If


            End If

        End If

    End Sub

    ''' <summary>
    ''' Passes a table reset, with its list of undoable changes, to the project's library manager to
    ''' apply.
    ''' </summary>
    Private Sub ProductsTableResetHandler(oldTable As ModelTable, newTable As ModelTable, changes As List(Of VelmeMex.Undo.UndoableChange))
        _Project.ProjectLibrariesManager.ApplyResetProductTableChanges(oldTable, newTable, changes)
    End Sub

    ''' <summary>
    ''' Refreshes the control list each time the control becomes visible; hiding does nothing.
    ''' </summary>
    Private Sub Me_VisibleChanged() Handles Me.VisibleChanged
        If Me.Visible Then _Controls.Update()
    End Sub
    ''' <summary>
    ''' Routes the four context-menu items by comparing the sender: add, reset and delete go
    ''' straight to the products panel, while set-default goes through Action so tool visibility is
    ''' refreshed afterwards.
    ''' </summary>
    Private Sub cmnuMyTree_Click(sender As Object, e As EventArgs) Handles cmnuAddTable.Click, cmnuRemoveTable.Click, cmnuSetDefaultTable.Click, cmnuResetTable.Click
        Select Case True
            Case sender Is cmnuAddTable
                _pnlProducts.Action("AddModelsTable")
            Case sender Is cmnuResetTable
                _pnlProducts.Action("ResetModelsTable")
            Case sender Is cmnuRemoveTable
                _pnlProducts.Action("DeleteModelsTable")
            Case sender Is cmnuSetDefaultTable
                Action("SetDefaultTable", ProjectTree.SelectedNode)
        End Select
    End Sub


End Class
End Namespace
