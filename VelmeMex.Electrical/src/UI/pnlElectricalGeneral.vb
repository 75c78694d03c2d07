' Hosts the general settings page of an electrical project. A tree on the left lists settings
' sections plus a subtree of project product tables, and selecting a node brings the matching
' sub-panel to the front of the right split panel. It also raises a ribbon toolset for the host,
' merging this page's tools with those of the chosen panel. The constructor must create the
' sub-panels before the tree is built, because tree nodes hold those panels in their Tag and later
' dispatch compares against them by reference. Ribbon commands arrive through Action, then are
' handled here or routed to the selected node's object or to the products panel. Data changes from
' bound controls and sub-panels are forwarded upward and followed by a refresh of the visible
' panel.
Imports Infragistics.Win.UltraWinGrid
Imports System.Math
Imports VelmeMex.DataTypes
Imports VelmeMex.WindowsForms
Imports VelmeMex.Drawings.Geometry.Drafting
Imports VelmeMex.Electrical.Products
Imports VelmeMex.PhysicalLaws.Electricity
Imports VelmeMex.StringFunctions
Imports VelmeMex.Projects
Imports VelmeMex.Undo
Imports VelmeMex.WeatherFiles
Imports VelmeMex.WindowsForms.Toolsets
Imports VelmeMex.NationalStandards
Imports VelmeMex.Products
Imports VelmeMex.Applications
Imports VelmeMex.Applications.WindowsForms.UnitsFunctions
Imports System.ComponentModel
Imports VelmeMex.Libraries.WindowsForms.pnlEngineers
Imports VelmeMex.Applications.WindowsForms.Projects
Imports VelmeMex.Libraries.WindowsForms
Imports VelmeMex.Documents
Imports VelmeMex.Localization
Imports VelmeMex.Imaging
Imports VelmeMex.Math
Imports VelmeMex.NationalStandards.UI
Imports VelmeMex.Applications.MainForms
Imports VelmeMex.Libraries
Imports VelmeMex.WindowsForms.Treeview
Imports VelmeMex.WindowsForms.XControlList
Imports VelmeMex.Products.UI
Imports VelmeMex.Physics.Thermodynamics.Standards
Imports Resources = VelmeMex.Electrical.My.Resources

Namespace UI
Public Partial Class pnlElectricalGeneral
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

    ''' <summary>
    ''' Bound-control list for this page, keyed on "electricaldesign\" plus the control Name; it
    ''' also supplies localized strings through _strings, so it must exist before any text is
    ''' requested.
    ''' </summary>
    Private WithEvents _xControls As XControlList
    Private WithEvents _toolSet As Toolset
    ''' <summary>
    ''' The single project instance passed to every sub-panel, so all panels read and edit the same
    ''' data.
    ''' </summary>
    Private _Project As ElectricalProject

    Private WithEvents _pnlProjectData As pnlProjectData
    Private WithEvents _pnlEngineers As pnlEngineers
    Private WithEvents _pnlElectricalCable As pnlElectricalCable
    Private WithEvents _pnlElectricalSolar As pnlElectricalSolar
    Private WithEvents _pnlElectricalNetwork As pnlElectricalNetwork
    Private WithEvents _pnlElectricalSurgeProtection As pnlElectricalSurgeProtection
    Private WithEvents _pnlElectricalEarthing As pnlElectricalEarthing
    Private WithEvents _pnlElectricalMaterials As pnlElectricalMaterials
    Private WithEvents _pnlElectricalLoadKinds As pnlElectricalLoadKinds
    Private WithEvents _pnlElectricalProjectBOQ As pnlElectricalProjectBOQ
    Private WithEvents _pnlClimateData As pnlProjectClimateData
    Private WithEvents _pnlProducts As pnlProjectProducts

    ''' <summary>
    ''' Name of the root node of the product-library subtree; HelpTopic compares the selected node's
    ''' Name against it.
    ''' </summary>
    Private Const constProductsNodeName As String = "ProjectBIMlibraries"

#End Region

#Region "Constructor"

    ''' <summary>
    ''' The order is fixed: icons, then the string source, then the sub-panels, localization, fonts
    ''' and finally the tree. Tree nodes store the sub-panels, and node texts come from _strings.
    ''' </summary>
    Public Sub New(Project As ElectricalProject)
        InitializeComponent()
        _Project = Project
        SetIcons()
        ' Created before InitializeSubPanels and LoadProjectTree because both end up calling
        ' _strings, which returns "... not found!!" text while this is Nothing.
        _xControls = New XControlList(Me, $"electricaldesign\{Name}", False)

        InitializeSubPanels()
        Localize(Application.Current.Language)
        VelmeMex.WindowsForms.Fonts.SetFont(Me, True)
        ' Building the tree selects its first node, which raises AfterSelect and shows the project
        ' data panel with its toolset.
        LoadProjectTree()

        ' Binds the page's own controls to the electrical settings and the PPCNode object under
        ' the keys "Electrical" and "PPCNode".
        _xControls.SetDatasource(Project.ElectricalSettings, "Electrical")
        _xControls.SetDatasource(Project.PPCNode, "PPCNode")
        SetTreeViewTheme(ProjectTree)
    End Sub

    ''' <summary>
    ''' Builds a fresh list on each call, so iterating it is cheap to repeat but callers never share
    ''' one list. The climate panel is included even when its tree node is hidden by licensing.
    ''' </summary>
    Private ReadOnly Property SubPanels As IEnumerable(Of Control)
        Get
            Dim lPanels As New List(Of Control) From {
                _pnlProjectData,
                _pnlEngineers,
                _pnlElectricalCable,
                _pnlElectricalSolar,
                _pnlElectricalNetwork,
                _pnlElectricalSurgeProtection,
                _pnlElectricalEarthing,
                _pnlElectricalMaterials,
                _pnlElectricalLoadKinds,
                _pnlElectricalProjectBOQ,
                _pnlProducts,
                _pnlClimateData
            }

            Return lPanels
        End Get
    End Property

    ''' <summary>
    ''' Every panel gets the shared project; the engineers panel instead gets the project's engineer
    ''' list in project mode, with the ribbon tab key "TabGeneral".
    ''' </summary>
    Private Sub InitializeSubPanels()

        _pnlProjectData = New pnlProjectData(_Project)
        _pnlEngineers = New pnlEngineers(pnlEngineers.PanelMode.Project, _Project.Engineers, "TabGeneral", False)
        _pnlElectricalCable = New pnlElectricalCable(_Project)
        _pnlElectricalSolar = New pnlElectricalSolar(_Project)
        _pnlElectricalNetwork = New pnlElectricalNetwork(_Project)
        _pnlElectricalSurgeProtection = New pnlElectricalSurgeProtection(_Project)
        _pnlElectricalEarthing = New pnlElectricalEarthing(_Project)
        _pnlElectricalMaterials = New pnlElectricalMaterials(_Project)
        _pnlElectricalLoadKinds = New pnlElectricalLoadKinds(_Project)
        _pnlElectricalProjectBOQ = New pnlElectricalProjectBOQ(_Project)
        _pnlProducts = New pnlProjectProducts(ProjectTree, _Project)
        _pnlClimateData = New pnlProjectClimateData(_Project, False)

        'fill panels with child controls
        SubPanels.ToList.ForEach(Sub(p) p.Dock = DockStyle.Fill)

        ' All sub-panels sit docked on top of each other in Panel2; which one is visible is
        ' decided only by BringToFront calls in MyTree_AfterSelect.
        SplitContainer1.Panel2.Controls.AddRange(SubPanels.ToArray)

        ' Handlers are attached by interface, so a panel that does not implement one of these
        ' interfaces is skipped silently for that event.
        SubPanels.OfType(Of IDataChanger).ToList.ForEach(Sub(p) AddHandler p.DataChanged, AddressOf SubPanel_DataChanged)
        SubPanels.OfType(Of IRaisesGenericEvent).ToList.ForEach(Sub(p) AddHandler p.GenericEvent, AddressOf _subPanel_GenericEvent)
        SubPanels.OfType(Of IHasToolSet).ToList.ForEach(Sub(p) AddHandler p.UpdateVisualisedToolset, AddressOf _subPanel_UpdateVisualisedToolset)

        'add special handlers
        AddHandler _pnlProducts.CanRemoveTable, AddressOf CanRemoveTableHandler
        ' Resetting a product table from the library also has to carry over which table is the
        ' default; ProductsTableResetHandler adds those changes.
        AddHandler _pnlProducts.TableResetFromLibrary, AddressOf ProductsTableResetHandler
        AddHandler _pnlProducts.UpdateVisualisedToolset, AddressOf _subPanel_UpdateVisualisedToolset
    End Sub

#End Region

#Region "Form related"

    ''' <summary>
    ''' Images for the four product context-menu items; their texts are set in Localize.
    ''' </summary>
    Private Sub SetIcons()
        cmnuAddTable.Image = VelmeMex.Imaging.Utils.GetImage("Common\Add.png")
        cmnuRemoveTable.Image = VelmeMex.Imaging.Utils.GetImage("Common\Delete.png")
        cmnuResetTable.Image = VelmeMex.Imaging.Utils.GetImage("Common\update.png")
        cmnuSetDefaultTable.Image = VelmeMex.Imaging.Utils.GetImage("Common\check_16.png")
    End Sub

    ''' <summary>
    ''' The command is matched case-insensitively. False is returned only for "setdefaulttable" when
    ''' the selected node has no Tag; every other path, including unknown commands, returns True
    ''' after the ribbon is refreshed.
    ''' </summary>
    Public Function Action(cmd As String, Optional arg As Object = Nothing) As Boolean Implements IReceivesActions.Action
        Select Case cmd.ToLowerInvariant
            Case "openlibraries"
                FormsApplication.Current.LibrariesForm.WindowState = FormWindowState.Maximized
                FormsApplication.Current.LibrariesForm.ShowDialog()
            Case "afterundo", "afterredo"
                HandleUndoRedo()
            Case "setdefaulttable"
                ' The command acts on the selected tree node, so a node must be selected; the
                ' context menu guarantees this because a mouse click selects the node first.
                If ProjectTree.SelectedNode.Tag Is Nothing Then Return False
                If TypeOf ProjectTree.SelectedNode.Tag Is ModelTable Then
                    Dim lTable As ModelTable = ProjectTree.SelectedNode.Tag
                    Dim lCat As Categories = Manager.Instance.GetModelTableCategory(lTable)
                    ' The default is stored under the category's name, and the category node is
                    ' then rebuilt so the bold and check-overlay look moves to the new default
                    ' table.
                    _Project.ElectricalSettings.SetAsDefault(lCat.ToString, ProjectTree.SelectedNode.Tag)
                    RefreshCategoryNode(lCat)
                End If
            Case "importfamily"
                _pnlProducts.Action("importfamily")
            ' Unmatched commands are routed by the selected node, in order: a Tag that receives
            ' actions itself, then a category node (Name starting "C:"), then a table node (Tag is
            ' a ModelTable). The last two go to the products panel.
            Case Else
                If ProjectTree.SelectedNode IsNot Nothing Then
                    If TypeOf ProjectTree.SelectedNode.Tag Is IReceivesActions Then
                        DirectCast(ProjectTree.SelectedNode.Tag, IReceivesActions).Action(cmd, arg)
                    ElseIf ProjectTree.SelectedNode.Name.StartsWith("C:") Then
                        _pnlProducts.Action(cmd, arg)
                    ElseIf TypeOf ProjectTree.SelectedNode.Tag Is ModelTable Then
                        _pnlProducts.Action(cmd, arg)
                    End If
                End If
        End Select
        ' Runs after every command so enabled states in the ribbon follow whatever the command
        ' changed.
        EnableDisableTools()
        Return True
    End Function

    Private Sub EnableDisableTools()
        ' Re-sends the whole ribbon without asking the host to delete existing tools.
        RaiseEvent UpdateVisualisedToolset(ToolSet.Ribbon, False)
    End Sub


    ''' <summary>
    ''' Refreshes the bound controls, then only the sub-panel shown for the selected node. Panels
    ''' not listed here, such as the engineers and products panels, are not refreshed by this call.
    ''' </summary>
    Private Sub HandleUndoRedo()
        _xControls.Update("")

        If ProjectTree.SelectedNode IsNot Nothing AndAlso ProjectTree.SelectedNode.Tag IsNot Nothing Then
            ' Each case compares the node's Tag with a panel field by reference, so it only
            ' matches the exact instances created in InitializeSubPanels.
            Select Case True
                Case ProjectTree.SelectedNode.Tag Is _pnlProjectData
                    _pnlProjectData.UpdateControls()
                Case ProjectTree.SelectedNode.Tag Is _pnlElectricalCable
                    _pnlElectricalCable.UpdateControls()
                Case ProjectTree.SelectedNode.Tag Is _pnlElectricalSolar
                    _pnlElectricalSolar.UpdateControls()
                Case ProjectTree.SelectedNode.Tag Is _pnlElectricalNetwork
                    _pnlElectricalNetwork.UpdateControls()
                Case ProjectTree.SelectedNode.Tag Is _pnlElectricalSurgeProtection
                    _pnlElectricalSurgeProtection.UpdateControls()
                Case ProjectTree.SelectedNode.Tag Is _pnlElectricalEarthing
                    _pnlElectricalEarthing.UpdateControls()
                Case ProjectTree.SelectedNode.Tag Is _pnlElectricalLoadKinds
                    _pnlElectricalLoadKinds.UpdateControls()
                Case ProjectTree.SelectedNode.Tag Is _pnlElectricalMaterials
                    _pnlElectricalMaterials.UpdateControls()
                Case ProjectTree.SelectedNode.Tag Is _pnlElectricalProjectBOQ
                    _pnlElectricalProjectBOQ.UpdateControls()
                Case ProjectTree.SelectedNode.Tag Is _pnlClimateData
                    ' The climate panel's refresh takes an argument; Nothing is passed here.
                    _pnlClimateData.UpdateControls(Nothing)
            End Select
        End If
    End Sub

#End Region

#Region "ILocalizable Methods"

    Public ReadOnly Property ResxFiles As List(Of String) Implements VelmeMex.WindowsForms.ILocalizable.ResxFiles
        Get
            Return ResourceFiles.GetResxFiles(Name)
        End Get
    End Property

    ''' <summary>
    ''' Fetches a localized string by key, merging any extra parameters into it. Before _xControls
    ''' exists, it returns the key followed by "not found!!" instead of throwing.
    ''' </summary>
    Private ReadOnly Property _strings(p1 As String, ParamArray param() As String) As String
        Get
            Return If(_xControls IsNot Nothing, _xControls.GetMergedString(p1, param), $"{p1} not found!!")
        End Get
    End Property

    ''' <summary>
    ''' The default topic is used when nothing is selected. Otherwise a Tag that offers its own
    ''' topic wins, then the library root node, then category or table nodes, which use the products
    ''' panel's topic.
    ''' </summary>
    Public ReadOnly Property HelpTopic As String Implements IHasHelp.HelpTopic
        Get
            Dim lTopic As String = "project/parameters"
            If ProjectTree.SelectedNode Is Nothing Then Return lTopic
            If TypeOf ProjectTree.SelectedNode.Tag Is IHasHelp Then
                lTopic = DirectCast(ProjectTree.SelectedNode.Tag, IHasHelp).HelpTopic
            ElseIf ProjectTree.SelectedNode.Name = constProductsNodeName Then
                lTopic = "project/parameters/libraries"
            ElseIf ProjectTree.SelectedNode.Name.StartsWith("C:") OrElse
                TypeOf ProjectTree.SelectedNode.Tag Is ModelTable Then
                lTopic = _pnlProducts.HelpTopic
            End If
            Return lTopic
        End Get
    End Property

#End Region

#Region "IHasToolset"
    ''' <summary>
    ''' Stores the tool's new state, then selects the tree node whose Name matches the option
    ''' button. The selection raises AfterSelect, which swaps the panel, before the toolset is
    ''' re-sent to the host.
    ''' </summary>
    Public Sub UpdateMyToolset(ToolKey As String, e As ToolStateChangedEventArgs) Implements IHasToolSet.UpdateMyToolset
        _toolSet.UpdateToolState(ToolKey, e)

        ' Keys are compared in lower case, so "ToolProjectData" from
        ' GetRibbonGroupWithOptionButtons matches "toolprojectdata" here.
        Select Case ToolKey.ToLowerInvariant
            Case "toolprojectdata"
                ProjectTree.SelectedNode = ProjectTree.Nodes("ProjectData")
            Case "toolengineersdata"
                ProjectTree.SelectedNode = ProjectTree.Nodes("Engineers")
            Case "toolelectricalnetworkdata"
                ProjectTree.SelectedNode = ProjectTree.Nodes("ElectricalNetwork")
            Case "toolsurgearresters"
                ProjectTree.SelectedNode = ProjectTree.Nodes("SurgeProtection")
            ' The "Special" node carries the earthing panel, which is why the earthing-labelled
            ' button uses this key.
            Case "toolspecialdata"
                ProjectTree.SelectedNode = ProjectTree.Nodes("Special")
            Case "toolcabledata"
                ProjectTree.SelectedNode = ProjectTree.Nodes("Cable")
            Case "toolsolar"
                ProjectTree.SelectedNode = ProjectTree.Nodes("Solar")
            Case "toolloadsdata"
                ProjectTree.SelectedNode = ProjectTree.Nodes("Loads")
            Case "toolmaterialsdata"
                ProjectTree.SelectedNode = ProjectTree.Nodes("Materials")
            Case "tooldrawingsdata"
                ProjectTree.SelectedNode = ProjectTree.Nodes("Drawings")
            Case "tooleoq"
                ProjectTree.SelectedNode = ProjectTree.Nodes("EOQ")
        End Select
        RaiseEvent UpdateVisualisedToolset(ToolSet, False)
    End Sub

    ''' <summary>
    ''' Keystrokes are ignored on this page.
    ''' </summary>
    Public Sub ProcessKeyStroke(lAlt As Boolean, lCtrl As Boolean, lShift As Boolean, KeyCode As Keys) Implements IReceivesActions.ProcessKeyStroke
    End Sub

    ''' <summary>
    ''' Returns a Ribbongroup with a collection of option buttons
    ''' </summary>
    ''' <returns></returns>
    Private Function GetRibbonGroupWithOptionButtons() As RibbonGroup
        ' Every button passes the same "ProjectData" key and only the first passes True in its
        ' last argument. The button keys must match the cases in UpdateMyToolset so a click
        ' selects the right tree node.
        Dim RibbGroupProject As New RibbonGroup("GroupProjectdata", _strings("GroupProjectSettings"))

        Dim lToolOpt4 = New OptionButton("ToolProjectData", _strings("MyTreeProjectData"), "", "Common\settings_16.png", "Common\settings_32.png", "ProjectData", Tool.ToolSize.Large, "", Nothing, True)
        RibbGroupProject.AddTool(lToolOpt4)

        Dim lToolOpt5 = New OptionButton("ToolEngineersData", _strings("MyTreeEngineers"), "", "Common\engineer16x16.png", "Common\engineer32x32.png", "ProjectData", Tool.ToolSize.Large, "", Nothing, False)
        RibbGroupProject.AddTool(lToolOpt5)

        Dim lToolOpt6 = New OptionButton("ToolElectricalNetworkData", _strings("MyTreeElectricalNetwork"), "", "Common\cable_voltage.png", "Common\cable_voltage32.png", "ProjectData", Tool.ToolSize.Large, "", Nothing, False)
        RibbGroupProject.AddTool(lToolOpt6)

        Dim lToolOpt7 = New OptionButton("ToolSurgeArresters", _strings("MyTreeSurgeArresters"), "", "Electrical\panel_yellow.png", "Electrical\panelred32.png", "ProjectData", Tool.ToolSize.Large, "", Nothing, False)
        RibbGroupProject.AddTool(lToolOpt7)

        Dim lToolOpt10 = New OptionButton("ToolSpecialData", _strings("MyTreeEarthingSystem"), "", "Electrical\Earthings16.png", "Electrical\Earthings32.png", "ProjectData", Tool.ToolSize.Large, "", Nothing, False)
        RibbGroupProject.AddTool(lToolOpt10)

        Dim lToolOpt16 = New OptionButton("ToolCableData", _strings("MyTreeCable"), "", "Common\cable16.png", "Common\cable32.png", "ProjectData", Tool.ToolSize.Large, "", Nothing, False)
        RibbGroupProject.AddTool(lToolOpt16)

        Dim lToolOpt17 = New OptionButton("ToolSolar", _strings("MyTreeSolar"), "", "Electrical\pv_array16.png", "Electrical\pv_array32.png", "ProjectData", Tool.ToolSize.Large, "", Nothing, False)
        RibbGroupProject.AddTool(lToolOpt17)

        Dim lToolOpt8 = New OptionButton("ToolLoadsData", _strings("MyTreeLoads"), "", "Common\plug-fugue.png", "Common\plug32.png", "ProjectData", Tool.ToolSize.Large, "", Nothing, False)
        RibbGroupProject.AddTool(lToolOpt8)

        Dim lToolOpt12 = New OptionButton("ToolMaterialsData", _strings("MyTreeMaterials"), "", "Common\switch.png", "Common\switch32.png", "ProjectData", Tool.ToolSize.Large, "", Nothing, False)
        RibbGroupProject.AddTool(lToolOpt12)

        ' The same image is used for the small and large sizes.
        Dim lToolOpt13 = New OptionButton("ToolEOQ", _strings("MyTreeEOQ"), "", "Common\table_sum32.png", "Common\table_sum32.png", "ProjectData", Tool.ToolSize.Large, "", Nothing, False)
        RibbGroupProject.AddTool(lToolOpt13)


        Return RibbGroupProject
    End Function

    ''' <summary>
    ''' Built once on first access and cached in _toolSet. It has three groups in order: family
    ''' import, the project option buttons and the libraries button. Their keys "ImportFamily" and
    ''' "OpenLibraries" reach Action, where they are lowercased.
    ''' </summary>
    Public ReadOnly Property ToolSet As Toolset Implements IHasToolSet.ToolSet
        Get
            If _toolSet Is Nothing Then
                Dim RibbGroupEquipments As New RibbonGroup("GroupEquipmentFamilies", _strings("GroupEquipmentFamilies"))
                Dim lToolNew As New Button("ImportFamily", _strings("ToolImportFamily"), _strings("ToolTipImportFamily"), "Common\import_projects_32.png", "Common\import_projects_32.png", Tool.ToolSize.Large, "", True, True)
                RibbGroupEquipments.AddTool(lToolNew)

                Dim RibbGroupProject = GetRibbonGroupWithOptionButtons()

                'Add ToolSet for All Libraries
                Dim RibbGroupAllLibraries As New RibbonGroup("GroupLibraries", _strings("GroupLibraries"))
                RibbGroupAllLibraries.AddTool("OpenLibraries", _strings("Libraries"), _strings("Libraries_Tooltip"), _
                                              Tool.ToolType.Button, "Common\libraries_32.png",
                                               "Common\libraries_32.png", Tool.ToolSize.Large, True)

                ' "TabGeneral" is also the tab key that MyTree_AfterSelect pulls from merged
                ' toolsets, so the two must stay equal.
                _toolSet = Toolset.GetToolset("TabGeneral", _strings("TabGeneral"), "", RibbGroupEquipments, RibbGroupProject, RibbGroupAllLibraries)

            End If
            Return _toolSet
        End Get
    End Property

#End Region

#Region "TreeView"

    ''' <summary>
    ''' The item Names double as string keys in Localize, so renaming a menu item changes which
    ''' resource text it shows.
    ''' </summary>
    Private ReadOnly Property ContextMenuItems As ToolStripMenuItem()
        Get
            Return {cmnuAddTable, cmnuRemoveTable, cmnuResetTable, cmnuSetDefaultTable}
        End Get
    End Property

    ''' <summary>
    ''' Localizes bound controls, every sub-panel that supports it and the context menu. Tree node
    ''' texts are set only when LoadProjectTree builds the nodes, so this call does not retitle
    ''' them.
    ''' </summary>
    Public Sub Localize(Language As String) Implements ILocalizable.Localize
        _xControls.Localize(Language)
        SubPanels.OfType(Of ILocalizable).ToList.ForEach(Sub(p) p.Localize(Language))
        ContextMenuItems.ToList.ForEach(Sub(i) i.Text = _strings(i.Name))
    End Sub

    ''' <summary>
    ''' Keys added here are the ImageKey values used by tree nodes.
    ''' </summary>
    Private Function GetTreeImageList() As ImageList
        Dim lImageList = New ImageList()
        lImageList.ColorDepth = ColorDepth.Depth32Bit

        lImageList.Images.Add("Cable", VelmeMex.Imaging.Utils.GetImage("Common\cable16.png"))
        lImageList.Images.Add("ClimateData", VelmeMex.Imaging.Utils.GetImage("Common\Globe1_16x16.png"))
        lImageList.Images.Add("Document", VelmeMex.Imaging.Utils.GetImage("Common\report_16.png"))
        lImageList.Images.Add("Drawings", VelmeMex.Imaging.Utils.GetImage("Drawings\settings_16.png"))
        lImageList.Images.Add("Engineers", VelmeMex.Imaging.Utils.GetImage("Common\engineer16x16.png"))
        lImageList.Images.Add("EOQ", VelmeMex.Imaging.Utils.GetImage("Common\table_sum.png"))
        lImageList.Images.Add("Folder", VelmeMex.Imaging.Utils.GetImage("Common\folder_16.png"))
        lImageList.Images.Add("Loads", VelmeMex.Imaging.Utils.GetImage("Common\plug-fugue.png"))
        lImageList.Images.Add("Materials", VelmeMex.Imaging.Utils.GetImage("Common\switch.png"))
        lImageList.Images.Add("ProjectData", VelmeMex.Imaging.Utils.GetImage("Common\settings_16.png"))
        lImageList.Images.Add("Products", VelmeMex.Imaging.Utils.GetImage("Common\folder_active.png"))
        lImageList.Images.Add("Solar", VelmeMex.Imaging.Utils.GetImage("Electrical\pv_array16.png"))
        lImageList.Images.Add("Special", VelmeMex.Imaging.Utils.GetImage("Electrical\Earthings16.png"))
        lImageList.Images.Add("Surge", VelmeMex.Imaging.Utils.GetImage("Electrical\panel_yellow.png"))
        lImageList.Images.Add("Table", VelmeMex.Imaging.Utils.GetImage("Common\table.png"))
        lImageList.Images.Add("VoltageDrop", VelmeMex.Imaging.Utils.GetImage("Common\cable_voltage.png"))

        ' Each product category gets two images: the plain one under the category name, and one
        ' with a check overlay under "Def" plus that name, which SetNodeAppearanceAsDefault
        ' switches to.
        Manager.Instance.ProductCategories.ForEach(Sub(c)
                                                       lImageList.Images.Add(c.ToString, VelmeMex.Imaging.Utils.GetImage(Manager.Instance.ImageName(c)))
                                                       lImageList.Images.Add($"Def{c.ToString}", VelmeMex.Imaging.Utils.MergeImage(Manager.Instance.ImageName(c), "Overlays\check_small.png", VelmeMex.Imaging.Utils.OverlayPosition.LowerRight))
                                                   End Sub)
        Return lImageList
    End Function

    ''' <summary>
    ''' The image list is assigned before nodes are added so their image keys resolve. The fixed
    ''' section nodes come first and the product subtree is appended after them.
    ''' </summary>
    Private Sub LoadProjectTree()
        ProjectTree.Nodes.Clear()
        ProjectTree.ImageList = GetTreeImageList()
        Dim lNewNodes = GetTreeNodes()
        lNewNodes.ToList.ForEach(Sub(n) ProjectTree.Nodes.Add(n))
        LoadProductsSubTree()
        ' Selecting node 0 raises AfterSelect, so the first section's panel and toolset are shown
        ' as soon as the page is built.
        ProjectTree.SelectedNode = ProjectTree.Nodes(0)
    End Sub


    ''' <summary>
    ''' Each node's Name is the key UpdateMyToolset looks up, its image key comes from
    ''' GetTreeImageList, and its Tag is the panel it shows.
    ''' </summary>
    Private Function GetTreeNodes() As IEnumerable(Of TreeNode)
        Dim lNodeList = New List(Of TreeNode)

        lNodeList.Add(GetTreeNode("ProjectData", _strings("MyTreeProjectData"), "ProjectData", _pnlProjectData))
        lNodeList.Add(GetTreeNode("Engineers", _strings("MyTreeEngineers"), "Engineers", _pnlEngineers))
        lNodeList.Add(GetTreeNode("ElectricalNetwork", _strings("MyTreeElectricalNetwork_Settings"), "VoltageDrop", _pnlElectricalNetwork))
        lNodeList.Add(GetTreeNode("SurgeProtection", _strings("MyTreeSurgeArresters_Settings"), "Surge", _pnlElectricalSurgeProtection))
        lNodeList.Add(GetTreeNode("Special", _strings("MyTreeEarthingSystem_Settings"), "Special", _pnlElectricalEarthing))
        lNodeList.Add(GetTreeNode("Cable", _strings("MyTreeCable_Settings"), "Cable", _pnlElectricalCable))
        lNodeList.Add(GetTreeNode("Solar", _strings("MyTreeSolar_Settings"), "Solar", _pnlElectricalSolar))
        lNodeList.Add(GetTreeNode("Loads", _strings("MyTreeLoads_Settings"), "Loads", _pnlElectricalLoadKinds))
        lNodeList.Add(GetTreeNode("Materials", _strings("MyTreeMaterials_Settings"), "Materials", _pnlElectricalMaterials))
        lNodeList.Add(GetTreeNode("EOQ", _strings("MyTreeEOQ"), "EOQ", _pnlElectricalProjectBOQ))

        ' The climate node is added only when one of the two licensed modules is present; without
        ' it the climate panel stays in Panel2 but cannot be reached from the tree.
        If LicensingUtils.HasNetMeteringFloorPlanDesignerModule Or
            LicensingUtils.HasPhotoVoltaicParkDesignerModule Then
            ' This label uses inline English and Greek texts rather than a resource key.
            lNodeList.Add(GetTreeNode("ClimateData", SimpleLocalization.L("Climate data", "Κλιματικά δεδομένα"), "ClimateData", _pnlClimateData))
        End If

        Return lNodeList
    End Function

    ''' <summary>
    ''' Uses the same image for the normal and selected states, so the icon does not change on
    ''' selection.
    ''' </summary>
    Private Function GetTreeNode(name As String, text As String, imageKey As String, tag As Object) As TreeNode
        Return New TreeNode(text) With {
            .Name = name,
            .ImageKey = imageKey,
            .SelectedImageKey = imageKey,
            .Tag = tag}


    End Function

    ''' <summary>
    ''' This subtree of the ProjectTree (i.e. the ProjectFurnishing Libraries)
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub LoadProductsSubTree()
        ' Category nodes are named "C:" plus the category's integer value and tagged with the
        ' project's tables for that category. Table nodes are named "T:" plus the table guid and
        ' tagged with the ModelTable. Action, HelpTopic and AfterSelect tell the two kinds apart
        ' by this naming and tagging.
        Dim ProductsNode = ProjectTree.Nodes.Add(constProductsNodeName, SimpleLocalization.L("Project BIM Libraries", "Βιβλιοθήκες ΒΙΜ Έργου"), "Folder", "Folder")
        ProductsNode.Expand()

        Manager.Instance.ProductCategories.ForEach(Sub(c)
                                                       Dim lSubNode = ProductsNode.Nodes.Add($"C:{CInt(c)}", Manager.Instance.GetLocalizedCategoryName(c), c.ToString, c.ToString)
                                                       lSubNode.Tag = _Project.GetProductTables(c)
                                                       lSubNode.ContextMenuStrip = cmnuProducts
                                                       Dim lTables = _Project.GetProductTables(c).ToList
                                                       lTables.ForEach(Sub(t)
                                                                           Dim tableNode = lSubNode.Nodes.Add($"T:{t.guid}", t.FullName, c.ToString, c.ToString)
                                                                           tableNode.Tag = t
                                                                           tableNode.ContextMenuStrip = cmnuProducts
                                                                           ' The bold styling is applied after the node is
                                                                           ' added because SetNodeAppearanceAsDefault needs the
                                                                           ' node's TreeView to derive the font.
                                                                           If _Project.ElectricalSettings.IsDefault(t) Then SetNodeAppearanceAsDefault(tableNode)
                                                                       End Sub)
                                                   End Sub)
    End Sub


    ''' <summary>
    ''' Finds the category node by its "C:" name and rebuilds its table children from the project's
    ''' current tables, so additions, removals and default changes appear. Nothing happens when no
    ''' such node is found.
    ''' </summary>
    Private Sub RefreshCategoryNode(cat As Categories)
        Dim lCatNodes = GetTreeNodesN(ProjectTree.Nodes, $"C:{CInt(cat)}", Nothing, True)
        If lCatNodes.Count > 0 Then
            With lCatNodes(0)
                .Nodes.Clear()
                Dim lTables = _Project.GetProductTables(cat).ToList
                lTables.ForEach(Sub(t)
                                    Dim tableNode = .Nodes.Add($"T:{t.guid}", t.FullName, cat.ToString, cat.ToString)
                                    tableNode.Tag = t
                                    tableNode.ContextMenuStrip = cmnuProducts
                                    If _Project.ElectricalSettings.IsDefault(t) Then SetNodeAppearanceAsDefault(tableNode)
                                End Sub)
            End With
        End If
    End Sub

    ''' <summary>
    ''' Nodes not yet in a tree are skipped because the bold font is derived from the tree's font.
    ''' </summary>
    Private Sub SetNodeAppearanceAsDefault(node As TreeNode)
        If node Is Nothing OrElse node.TreeView Is Nothing Then Exit Sub
        Dim lText As String = node.Text
        ' Clearing and reassigning the text after the bold font is set makes the tree recompute
        ' the node's width; otherwise the wider bold label can be clipped.
        node.Text = ""
        node.NodeFont = New Font(node.TreeView.Font, FontStyle.Bold)
        node.Text = lText
        ' Switches to the check-overlay image added in GetTreeImageList, for example
        ' "Transformers" becomes "DefTransformers".
        node.ImageKey = "Def" & node.ImageKey
        node.SelectedImageKey = node.ImageKey
    End Sub

    ''' <summary>
    ''' Clicking with any button selects the node, so the context menu and Action work on the node
    ''' that was clicked.
    ''' </summary>
    Private Sub MyTree_NodeMouseClick(sender As Object, e As TreeNodeMouseClickEventArgs) Handles ProjectTree.NodeMouseClick
        ProjectTree.SelectedNode = e.Node
    End Sub

    ''' <summary>
    ''' Product nodes show the products panel, and remove and reset are enabled only for table
    ''' nodes. Panels with their own tools get this page's toolset merged with theirs, limited to
    ''' the "TabGeneral" tab, and the host is told to replace what it shows.
    ''' </summary>
    Private Sub MyTree_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles ProjectTree.AfterSelect
        If TypeOf e.Node.Tag Is IEnumerable(Of ModelTable) OrElse
            TypeOf e.Node.Tag Is ModelTable Then

            _pnlProducts.BringToFront()
            _pnlProducts.EnableDisableTools()

            Dim lCategory As Categories
            If TypeOf e.Node.Tag Is ModelTable Then
                cmnuRemoveTable.Enabled = True
                cmnuResetTable.Enabled = True
                lCategory = GetNodeID(e.Node.Parent)
            Else
                cmnuRemoveTable.Enabled = False
                cmnuResetTable.Enabled = False
            End If

            Dim lMissingToolset As New Toolset(ToolSet, _pnlProducts.Toolset)
            RaiseEvent UpdateVisualisedToolset(lMissingToolset.Ribbon.Tab("TabGeneral"), True)
        ElseIf e.Node.Tag Is _pnlEngineers Then
            _pnlEngineers.BringToFront()
            ' These panels show values in project units, so the bound controls are switched to the
            ' project's unit descriptions and unit labels are rewritten before refresh.
            _xControls.CurrentUnits = _Project.Units.GetUnitDescriptions(False)
            _xControls.Update("")
            ChangeUnitLabelsToProjectUnits(_Project.Units, Me)

            Dim lMissingToolset As New Toolset(ToolSet, _pnlEngineers.Toolset)
            RaiseEvent UpdateVisualisedToolset(lMissingToolset.Ribbon.Tab("TabGeneral"), True)
        ElseIf e.Node.Tag Is _pnlElectricalLoadKinds Then
            _pnlElectricalLoadKinds.BringToFront()
            _xControls.CurrentUnits = _Project.Units.GetUnitDescriptions(False)
            _xControls.Update("")
            ChangeUnitLabelsToProjectUnits(_Project.Units, Me)

            Dim lMissingToolset As New Toolset(ToolSet, _pnlElectricalLoadKinds.ToolSet)
            RaiseEvent UpdateVisualisedToolset(lMissingToolset.Ribbon.Tab("TabGeneral"), True)
        ElseIf e.Node.Tag Is _pnlClimateData Then
            _pnlClimateData.BringToFront()
            _xControls.CurrentUnits = _Project.Units.GetUnitDescriptions(False)
            _xControls.Update("")
            ChangeUnitLabelsToProjectUnits(_Project.Units, Me)

            Dim lMissingToolset As New Toolset(ToolSet, _pnlClimateData.Toolset)
            RaiseEvent UpdateVisualisedToolset(lMissingToolset.Ribbon.Tab("TabGeneral"), True)
        ElseIf e.Node.Tag Is _pnlElectricalProjectBOQ Then
            _pnlElectricalProjectBOQ.BringToFront()
            ' The BOQ panel is refreshed on each selection so it reflects edits made in other
            ' sections.
            _pnlElectricalProjectBOQ.UpdateControls()
            _xControls.CurrentUnits = _Project.Units.GetUnitDescriptions(False)
            _xControls.Update("")
            ChangeUnitLabelsToProjectUnits(_Project.Units, Me)

            Dim lMissingToolset As New Toolset(ToolSet, _pnlElectricalProjectBOQ.ToolSet)
            RaiseEvent UpdateVisualisedToolset(lMissingToolset.Ribbon.Tab("TabGeneral"), True)
        ElseIf e.Node.Tag Is _pnlProjectData Then
            ' The project data panel has no toolset of its own, so only this page's "TabGeneral"
            ' tab is sent.
            _pnlProjectData.BringToFront()
            RaiseEvent UpdateVisualisedToolset(ToolSet.Ribbon.Tab("TabGeneral"), True)
        ElseIf TypeOf e.Node.Tag Is Control Then
            DirectCast(e.Node.Tag, Control).BringToFront()
            If e.Node.Tag Is _pnlElectricalProjectBOQ Then _pnlElectricalProjectBOQ.UpdateControls()
            RaiseEvent UpdateVisualisedToolset(ToolSet.Ribbon.Tab("TabGeneral"), True)
        End If
    End Sub

    ''' <summary>
    ''' Answers sub-panel requests through the ByRef argument. "getunits" returns the project's
    ''' units, and "reloadtablenodes" expects a category value in arg and rebuilds that category's
    ''' tree node.
    ''' </summary>
    Private Sub _subPanel_GenericEvent(sender As Object, name As String, ByRef arg As Object)
        Select Case name.ToLowerInvariant
            Case "getunits"
                arg = _Project.Units
            Case "reloadtablenodes"
                If arg IsNot Nothing Then RefreshCategoryNode(CInt(arg))
        End Select
    End Sub

    ''' <summary>
    ''' An element whose text is "updateflats" is passed to the host as a generic event instead of a
    ''' toolset update; everything else is relayed unchanged.
    ''' </summary>
    Private Sub _subPanel_UpdateVisualisedToolset(ToolElement As Object, DeleteExisting As Boolean)
        If ToolElement IsNot Nothing AndAlso ToolElement.ToString = "updateflats" Then
            RaiseEvent GenericEvent(Me, "updateflats", Nothing)
        Else
            RaiseEvent UpdateVisualisedToolset(ToolElement, DeleteExisting)
        End If
    End Sub

    ''' <summary>
    ''' Refreshes bound controls each time the page is shown again, so values edited on other pages
    ''' appear.
    ''' </summary>
    Private Sub Me_VisibleChanged() Handles Me.VisibleChanged
        If Visible Then _xControls.Update("")
    End Sub

    Private Sub cmnuMyTree_Click(sender As Object, e As EventArgs) Handles cmnuAddTable.Click,
                                                                           cmnuRemoveTable.Click,
                                                                           cmnuResetTable.Click,
                                                                           cmnuSetDefaultTable.Click
        ' Add, remove and reset are delegated to the products panel. Set-default goes through
        ' Action, so the ribbon and the context menu share one path that reads the selected node.
        Select Case True
            Case sender Is cmnuAddTable
                _pnlProducts.Action("AddModelsTable")
            Case sender Is cmnuRemoveTable
                _pnlProducts.Action("DeleteModelsTable")
            Case sender Is cmnuResetTable
                _pnlProducts.Action("ResetModelsTable")
            Case sender Is cmnuSetDefaultTable
                Action("SetDefaultTable", ProjectTree.SelectedNode)
        End Select
    End Sub
#End Region

#Region "MessageProcessor for XControls"

    ''' <summary>
    ''' The command is passed up first, then the visible panel and the bound controls are refreshed
    ''' so they show the new value.
    ''' </summary>
    Private Sub _Controls_ControlChangedData(sender As XControl, cmd As Command) Handles _xControls.ControlChangedData
        RaiseEvent DataChanged(cmd, sender)
        HandleUndoRedo()
        _xControls.Update("")
    End Sub

#End Region

#Region "SubPanel Event Handlers"

    ''' <summary>
    ''' Relays a sub-panel's command upward, then refreshes the visible panel so other controls
    ''' showing the same data follow it.
    ''' </summary>
    Private Sub SubPanel_DataChanged(cmd As Command, sender As Object)
        RaiseEvent DataChanged(cmd, sender)
        HandleUndoRedo()
    End Sub

    ''' <summary>
    ''' Relays a sub-panel's request to focus a ribbon tab to the host.
    ''' </summary>
    Private Sub SubPanel_FocusRibbonTab(keyString As String)
        RaiseEvent FocusRibbonTab(keyString)
    End Sub

    ''' <summary>
    ''' Relays a tool lookup to the host; the tool comes back through the ByRef argument.
    ''' </summary>
    Private Sub SubPanel_GetTool(Key As String, ByRef Tool As Tool)
        RaiseEvent GetTool(Key, Tool)
    End Sub

    ''' <summary>
    ''' Same request handling as _subPanel_GenericEvent: units are returned through arg, and a
    ''' category value in arg rebuilds that category's tree node.
    ''' </summary>
    Private Sub SubPanel_GenericEvent(sender As Object, name As String, ByRef arg As Object)
        Select Case name.ToLowerInvariant
            Case "getunits"
                arg = _Project.Units
            Case "reloadtablenodes"
                If arg IsNot Nothing Then RefreshCategoryNode(CInt(arg))
        End Select
    End Sub

    ''' <summary>
    ''' Decides whether a product table may be removed, reporting the result through lOK and reason.
    ''' Checks run in order: default table, used in the project, then category rules. reason is set
    ''' only when removal is refused.
    ''' </summary>
    Private Sub CanRemoveTableHandler(table As ModelTable, ByRef lOK As Boolean, ByRef reason As ModelTable.CannotRemoveReason)
        lOK = True
        Dim cat As Categories = Manager.Instance.GetModelTableCategory(table)
        If _Project.ElectricalSettings.IsDefault(table) Then
            lOK = False
            reason = ModelTable.CannotRemoveReason.IsDefaultFamily
        Else
            Dim lUsages = _Project.TableUsages(table)
            If lUsages.Count > 0 Then
                lOK = False
                reason = ModelTable.CannotRemoveReason.IsUsedInProject
            Else
                If cat = Categories.ElectricMotors Then
                    ' Motor tables with a rated voltage of exactly 400 or 230 can never be
                    ' removed.
                    If DirectCast(table, ElectricMotorTable).RatedVoltage = 400 Or DirectCast(table, ElectricMotorTable).RatedVoltage = 230 Then
                        lOK = False
                        reason = ModelTable.CannotRemoveReason.Is400vMotors
                        Exit Sub
                    End If
                End If
                ' Generator tables are split at 1000 into two bands: 1000 or less, and above 1000.
                ' A table is kept when it is the only project table in its band. For example, with
                ' tables of 400 and 20000, the 400 table has a count of 1 in its band and is
                ' refused.
                If cat = Categories.DieselGeneratorSets Then
                    If DirectCast(table, DieselGeneratorTable).RatedVoltage <= 1000 Then
                        If _Project.DieselGeneratorSets.ToList.Where(Function(t) t.RatedVoltage <= 1000).Count = 1 Then
                            lOK = False
                            reason = ModelTable.CannotRemoveReason.IsUniqueFamilyLVGenerator
                            Exit Sub
                        End If
                    End If
                    If DirectCast(table, DieselGeneratorTable).RatedVoltage > 1000 Then
                        If _Project.DieselGeneratorSets.ToList.Where(Function(t) t.RatedVoltage > 1000).Count = 1 Then
                            lOK = False
                            reason = ModelTable.CannotRemoveReason.IsUniqueFamilyMVGenerator
                            Exit Sub
                        End If
                    End If
                End If
                ' Transformers are banded the same way on V1, split at 1. A table with V1 of 0.4
                ' is refused when no other project transformer has V1 of 1 or less.
                If cat = Categories.Transformers Then
                    If DirectCast(table, TransformerTable).V1 <= 1 Then
                        If _Project.Transformers.ToList.Where(Function(t) t.V1 <= 1).Count = 1 Then
                            lOK = False
                            reason = ModelTable.CannotRemoveReason.IsUniqueFamilyLVTransformer
                            Exit Sub
                        End If
                    End If
                    If DirectCast(table, TransformerTable).V1 > 1 Then
                        If _Project.Transformers.ToList.Where(Function(t) t.V1 > 1).Count = 1 Then
                            lOK = False
                            reason = ModelTable.CannotRemoveReason.IsUniqueFamilyMVTransformer
                            Exit Sub
                        End If
                    End If
                End If

            End If
        End If
    End Sub

    ''' <summary>
    ''' Applies the library reset to the project, then adds the default-setting changes caused by
    ''' replacing oldTable with newTable to the same caller-owned list, so both kinds of change are
    ''' recorded together.
    ''' </summary>
    Private Sub ProductsTableResetHandler(oldTable As ModelTable, newTable As ModelTable, changes As List(Of UndoableChange))
        _Project.ProjectLibrariesManager.ApplyResetProductTableChanges(oldTable, newTable, changes, False)
        changes.AddRange(_Project.ElectricalSettings.DefaultTableChanges(oldTable, newTable))
    End Sub

#End Region

End Class
End Namespace
