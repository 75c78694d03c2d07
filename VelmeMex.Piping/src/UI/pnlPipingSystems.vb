' A Windows Forms panel for managing a project's piping systems. It fills a host-supplied tree
' node with one folder per pipe category and one child node per system, and edits the active
' system's pipe model and fitting families through bound controls and selection dialogs. Each edit
' is wrapped in an UndoableChange inside a Command and sent out through DataChanged, after which
' most commands rebuild the tree with LoadTreeNodes and reselect the affected node. The host must
' call LoadTreeNodes with a root node before any tree-based command runs, because _TreeView and
' the folder nodes are set only there. Ribbon tools and context-menu items both reach the same
' handlers through Action.
Imports VelmeMex.Products
Imports VelmeMex.Piping.Libraries
Imports VelmeMex.Imaging
Imports VelmeMex.Piping.Products
Imports VelmeMex.Localization
Imports VelmeMex.TSystem.ComponentModel
Imports VelmeMex.WindowsForms
Imports VelmeMex.WindowsForms.Toolsets
Imports VelmeMex.Piping.Libraries.UI
Imports VelmeMex.Applications.WindowsForms
Imports VelmeMex.Applications
Imports VelmeMex.Undo
Imports VelmeMex.DataTypes
Imports VelmeMex.Reflection
Imports VelmeMex.Libraries
Imports WaitForm = VelmeMex.WindowsForms.WaitForm

Namespace UI
Public Class pnlPipingSystems
    Implements IDataChanger, IReceivesActions, IHasToolSet, IRaisesGenericEvent, ILocalizable
    Implements IHasHelp

    ''' <summary>
    ''' Carries every Command built in this panel. Most handlers raise the Command without executing
    ''' it themselves. TreeView_AfterLabelEdit is the exception and calls Execute before raising.
    ''' </summary>
    Public Event DataChanged As IDataChanger.DataChangedEventHandler Implements IDataChanger.DataChanged
    Public Event GenericEvent As IRaisesGenericEvent.GenericEventEventHandler Implements IRaisesGenericEvent.GenericEvent
    Public Event GetTool As IHasToolSet.GetToolEventHandler Implements IHasToolSet.GetTool
    Public Event UpdateVisualisedToolset As IHasToolSet.UpdateVisualisedToolsetEventHandler Implements IHasToolSet.UpdateVisualisedToolset
    Private Event DeleteRibbonGroup As IHasToolSet.DeleteRibbonGroupToolsEventHandler Implements IHasToolSet.DeleteRibbonGroupTools
    Public Event FocusRibbonTab As IHasToolSet.FocusRibbonTabEventHandler Implements IHasToolSet.FocusRibbonTab

    ''' <summary>
    ''' Built lazily by the ToolSet property. EnableDisableTools and UpdateMyToolset dereference it,
    ''' so they depend on ToolSet having been read first.
    ''' </summary>
    Private WithEvents MyToolset As Toolset
    ''' <summary>
    ''' Piping-system strings keyed by resource name, reloaded by Localize. MyStrings looks here
    ''' first and falls back to XControls for any key not found.
    ''' </summary>
    Private _pipingSystemStrings As New Dictionary(Of String, String)
    ''' <summary>
    ''' Binds the designer controls first to _PipeSettings and later to the active system. Its
    ''' ControlChangedData event is how edits made in bound controls leave the panel.
    ''' </summary>
    Private WithEvents XControls As XControlList

    '--------------------------------------------------
    ' PRIVATE FIELDS
    '--------------------------------------------------
    Private ReadOnly ActiveProject As IProjectWithPiping
    ''' <summary>
    ''' Captured from project.PipeSettings at construction. AddPipingSystem counts existing systems
    ''' through this field but adds the new one through ActiveProject.PipeSettings.
    ''' </summary>
    Private ReadOnly _PipeSettings As PipeSettings
    Private ReadOnly _Units As Units

    '--------------------------------------------------
    ' PRIVATE BLL DECLARATIONS
    '--------------------------------------------------
    Dim _CurrentPSystem As PipingSystem

    '--------------------------------------------------
    ' PRIVATE CONTROLS DECLARATIONS
    '--------------------------------------------------
    Private _TreeView As System.Windows.Forms.TreeView
    ''' <summary>
    ''' The node passed to the first LoadTreeNodes call. It is kept for the panel's lifetime, and
    ''' every folder and system node is rebuilt beneath it on each reload.
    ''' </summary>
    Private _RootNode As TreeNode
    Private _RigidPSysNode As TreeNode
    ''' <summary>
    ''' This and the next two folders are created only under application or licence conditions, so
    ''' they may stay Nothing. GetParentNode then returns Nothing and systems of that pipe type are
    ''' left out of the tree.
    ''' </summary>
    Private _FlexPSysNode As TreeNode
    Private _DrainagePSysNode As TreeNode
    Private _FlexibleDuctPSysNode As TreeNode

    ''' <summary>
    ''' Both selection dialogs are created on first use and reused on later calls, so each call must
    ''' reset their title, filter or tables before showing them.
    ''' </summary>
    Private frmAccessories As Products.UI.frmSelectAccessory
    Private frmPipeModels As VelmeMex.Products.UI.frmSelectProjectProducts

    '--------------------------------------------------
    ' EVENT HANDLERS
    '--------------------------------------------------

#Region "Piping systems - Constructor"
    ''' <summary>
    ''' XControls has to exist before Localize runs, because MyStrings returns an empty string while
    ''' it is Nothing and Localize calls into it. No system is active yet, so the UpdateControls
    ''' call at the end returns at once.
    ''' </summary>
    Public Sub New(project As IProjectWithPiping)
        ' This call is required by the designer.
        InitializeComponent()
        Fonts.SetFont(Me, True)

        ' Add any initialization after the InitializeComponent() call.
        ActiveProject = project
        _PipeSettings = project.PipeSettings
        _Units = project.Units
        XControls = New XControlList(Me, Me.Name, False)
        ' Binds the panel-wide settings under the "PipeSettings" name. The active system is bound
        ' separately under "PSystem" when ActivePSystem is assigned.
        XControls.SetDatasource(_PipeSettings, "PipeSettings")

        Localize(Application.Current.Language)

        SetIcons()

        lChangeByCode = False


        UpdateControls()
    End Sub

    ''' <summary>
    ''' The resource file list is looked up by the control's Name.
    ''' </summary>
    Public ReadOnly Property ResxFiles As List(Of String) Implements INeedsResources.ResxFiles
        Get
            Return ResourceFiles.GetResxFiles(Me.Name)
        End Get
    End Property
#End Region

#Region "IHasHelp"
    ''' <summary>
    ''' Falls back to the generic 3D-settings topic when no system is active or its type has no case
    ''' below. For example, SteelPipe_Pressed maps to the steel pressed-fitting page, while
    ''' FlexiblePipe_PEX keeps the default topic.
    ''' </summary>
    Public ReadOnly Property HelpTopic As String Implements IHasHelp.HelpTopic
        Get
            Dim result As String = "project/parameters/piping-system-object/view-3d-settings"

            If ActivePSystem IsNot Nothing Then
                Select Case ActivePSystem.SystemType
                    Case PipingSystem.Types.CopperPipe_Soldered
                        result = "project/parameters/piping-system-object/new-system/copper-pipe-with-soldered-fittings"
                    Case PipingSystem.Types.CopperPipe_Pressed
                        result = "project/parameters/piping-system-object/new-system/copper-pipe-with-pressed-fitting"
                    Case PipingSystem.Types.MultiLayerPipe_Pressed
                        result = "project/parameters/piping-system-object/new-system/pe_al_pe-pipes-with-pressed-fittings"
                    Case PipingSystem.Types.SteelPipe_Threaded
                        result = "project/parameters/piping-system-object/new-system/steel-pipe-with-threaded-fittings"
                    Case PipingSystem.Types.SteelPipe_Pressed
                        result = "project/parameters/piping-system-object/new-system/steel-pipe-with-pressed-fitting"
                    Case PipingSystem.Types.InoxPipe_Pressed
                        result = "project/parameters/piping-system-object/new-system/inox-pipe-with-pressed-fittings"
                    Case PipingSystem.Types.PPRPipe_Welded
                        result = "project/parameters/piping-system-object/new-system/pp-r-pipes-with-__-fittings"
                End Select
            End If

            Return result
        End Get
    End Property
#End Region

#Region "LABELS-MESSAGES"
#Region "LocalizedString Initialization"
    ''' <summary>
    ''' Returns an empty string until XControls exists. A key found in _pipingSystemStrings is
    ''' merged with the parameters by StringFunctions.Merge; any other key is resolved and merged by
    ''' XControls. For example, Msg_PSystemIsUsed receives the system name and the usage count.
    ''' </summary>
    Private ReadOnly Property MyStrings(p1 As String, ParamArray param As String()) As String
        Get
            If XControls Is Nothing Then Return ""
            If _pipingSystemStrings.ContainsKey(p1) Then
                Return StringFunctions.Merge(_pipingSystemStrings(p1), param)
            Else
                Return XControls.GetMergedString(p1, param)
            End If
        End Get
    End Property
#End Region
#End Region

#Region "Property Piping System"
    ''' <summary>
    ''' Setting a non-null system rebinds XControls and redraws. Every child control's visibility
    ''' then follows whether a system is set, so assigning Nothing blanks the panel.
    ''' </summary>
    Property ActivePSystem As PipingSystem
        Get
            Return _CurrentPSystem
        End Get
        Set(value As PipingSystem)
            _CurrentPSystem = value
            If value Is Nothing = False Then
                XControls.SetDatasource(_CurrentPSystem, "PSystem")
                UpdateControls()
            End If
            For Each ctrl As Control In Me.Controls
                ctrl.Visible = value Is Nothing = False
            Next

            ' Re-applied after the loop, because the loop has just made GroupFittingsFamilies
            ' visible again even when UpdateControls hid it for flexible air ducts.
            If value IsNot Nothing Then GroupFittingsFamilies.Visible = value.PipeType <> PipeTable.TubeType.FlexibleAirDuct

            ' These context-menu items are recomputed again by CmnuTree_Opening each time the menu
            ' opens.
            cmnuPSysCopy.Enabled = value Is Nothing = False
            cmnuPSysDelete.Enabled = value Is Nothing = False
            cmnuPSysSetAsDefault.Enabled = value Is Nothing = False
        End Set
    End Property
#End Region

#Region "ILocalizable"
    ''' <summary>
    ''' Reloads strings and unit labels, then sets each menu item's text from the resource key equal
    ''' to that item's Name. UpdateControls runs last so that the fitting-type combo is refilled
    ''' with texts in the new language.
    ''' </summary>
    Sub Localize(Language As String) Implements ILocalizable.Localize
        _pipingSystemStrings = ResourceFiles.LoadLocalizedObjectInfo("Heating.PipingSystem", Language)
        XControls.Localize(Language)
        XControls.CurrentUnits = _Units.GetUnitDescriptions(False)
        UnitsFunctions.ChangeUnitLabelsToProjectUnits(_Units, Me)

        cmnuPSysNew.Text = MyStrings(cmnuPSysNew.Name)
        cmnuPSysNewFromLibrary.Text = MyStrings(cmnuPSysNewFromLibrary.Name)
        cmnuPSysCopy.Text = MyStrings(cmnuPSysCopy.Name)
        cmnuPSysAddToRefLib.Text = MyStrings(cmnuPSysAddToRefLib.Name)
        cmnuPSysDelete.Text = MyStrings(cmnuPSysDelete.Name)
        cmnuPSysSetAsDefault.Text = MyStrings(cmnuPSysSetAsDefault.Name)

        UpdateControls()
    End Sub
#End Region

#Region "Other Procedures and Functions"
    ''' <summary>
    ''' Must run only with an active system, which UpdateControls guarantees. The combo is rebuilt
    ''' from the system's compatible fitting types, and types whose name ends in "xl" (ignoring
    ''' case) are skipped unless the system has XL fittings.
    ''' </summary>
    Private Sub FillCombos()
        'remember the active selected items of the combos

        Dim combo = cbFittingType
        Dim index = cbFittingType.SelectedIndex
        combo.Items.Clear()
        For Each st As PipingSystem.FittingTypes In (ActivePSystem.CompatibleFittingTypes)
            If ActivePSystem.HasXLFittings = False AndAlso st.ToString.ToLowerInvariant.EndsWith("xl") Then Continue For
            combo.Items.Add(New XComboItem(MyStrings("FittingTypes." & st.ToString), st))
        Next
        If cbFittingType.Items.Count > 0 Then
            ' Keeps the previous position when it still fits. For example, index 5 with only 3
            ' items, or index -1, becomes 0. Setting SelectedIndex raises SelectedIndexChanged,
            ' but that handler returns early while lChangeByCode is True.
            If (index > cbFittingType.Items.Count - 1) Or index < 0 Then index = 0
            cbFittingType.SelectedIndex = index
        End If

    End Sub

    Private Sub SetIcons()
        cmnuPSysNew.Image = Utils.GetImage("Common\Add.png")
        cmnuPSysNewFromLibrary.Image = Utils.GetImage("Common\Database.png")
        cmnuPSysCopy.Image = Utils.GetImage("Common\copy_edit_co.png")
        cmnuPSysAddToRefLib.Image = Utils.GetImage("Common\LibrarySave16.png")
        cmnuPSysSetAsDefault.Image = Utils.GetImage("Common\check_16.png")
        cmnuPSysDelete.Image = Utils.GetImage("Common\Delete.png")
    End Sub

    ''' <summary>
    ''' Re-entry guard set while UpdateControls rewrites controls. UpdateControls and
    ''' CbFittingType_SelectedIndexChanged both return at once while it is True, so events raised by
    ''' code do not trigger selections or nested redraws.
    ''' </summary>
    Private lChangeByCode As Boolean = False
    ''' <summary>
    ''' Redraws every display from ActivePSystem. The combo is filled before the fitting labels are
    ''' read, because the fitting family shown depends on the combo's current selection.
    ''' </summary>
    Public Sub UpdateControls()
        If lChangeByCode = True Then Exit Sub
        If ActivePSystem Is Nothing Then Exit Sub

        lChangeByCode = True
        ' The XL checkbox and, further down, the apply-to-all button are shown only for rigid
        ' systems. The fittings group is hidden for flexible air ducts.
        checkXLSizeFittings.Visible = ActivePSystem.PipeType = PipeTable.TubeType.Rigid
        GroupFittingsFamilies.Visible = ActivePSystem.PipeType <> PipeTable.TubeType.FlexibleAirDuct
        FillCombos()
        Dim model As PipeModel = ActivePSystem.PipeModel
        ' A "-" placeholder and an empty picture stand in for a system that has no pipe model or
        ' no fitting family for the chosen type.
        If model Is Nothing Then
            LabelPipeBrandName.Text = "-"
            LabelPipeSeries.Text = "-"
            labelPipeFamily.Text = "-"
            picPipe.Image = Nothing
        Else
            LabelPipeBrandName.Text = model.PipeTable.ManufacturerName
            LabelPipeSeries.Text = model.PipeTable.CategoryName
            labelPipeFamily.Text = model.PipeTable.Name
            picPipe.Image = model.Table.ImageBitmap
        End If

        Dim selFittingType As PipingSystem.FittingTypes = XComboBox.GetSelectedItem(cbFittingType)
        Dim family As PipeAccessoryTable = ActivePSystem.FittingFamily(selFittingType)
        If family Is Nothing Then
            LabelFittingBrandName.Text = "-"
            LabelFittingFamily.Text = "-"
            picFitting.Image = Nothing
        Else
            LabelFittingBrandName.Text = family.ManufacturerName
            LabelFittingFamily.Text = family.Code
            ' Fitting pictures are loaded from the "Accessories/" image folder by the family's
            ' Image name.
            picFitting.Image = Utils.GetImage("Accessories/" & family.Image)
        End If

        btnApplyToAllPipes.Visible = ActivePSystem.PipeType = PipeTable.TubeType.Rigid

        ' Bound controls are refreshed while the guard is still set, so their change events are
        ' ignored here as well.
        XControls.Update()
        lChangeByCode = False
    End Sub

    ''' <summary>
    ''' With the root node selected, the whole group is disabled. Otherwise copy, set-default and
    ''' delete need an active system, while add is enabled only when none is active. Both _TreeView
    ''' and MyToolset must already be set.
    ''' </summary>
    Private Sub EnableDisableTools()
        If _TreeView.SelectedNode Is _RootNode Then
            MyToolset.GetGroup("GroupPSystems").Enabled = False
        Else
            MyToolset.GetGroup("GroupPSystems").Enabled = True
            MyToolset.GetTool("CopyPSystem").Enabled = ActivePSystem IsNot Nothing
            MyToolset.GetTool("SetDefaultPSystem").Enabled = ActivePSystem IsNot Nothing
            MyToolset.GetTool("DeletePSystem").Enabled = ActivePSystem IsNot Nothing
            MyToolset.GetTool("AddPSystem").Enabled = ActivePSystem Is Nothing
        End If
    End Sub

#Region "Treeview functions"
    ''' <summary>
    ''' The first call takes the tree view and root from the given node. Later calls rebuild the
    ''' folders and system nodes. Commands are given AddressOf LoadTreeNodes with _RootNode as the
    ''' argument, so the argument arrives as an Object; Nothing does nothing.
    ''' </summary>
    Public Sub LoadTreeNodes(Optional ByVal rootNode As Object = Nothing)
        If rootNode Is Nothing Then Exit Sub
        Dim root As TreeNode = rootNode

        If _TreeView Is Nothing Then
            _TreeView = root.TreeView
            _RootNode = root
            ' The handlers are attached only inside this first-call branch, so repeated reloads
            ' never attach them twice.
            AddHandler _TreeView.AfterSelect, AddressOf TreeView_AfterSelect 'used to handle duplicate lunch of the forms
            AddHandler _TreeView.AfterLabelEdit, AddressOf TreeView_AfterLabelEdit
            'add icons to imagelist
            If _TreeView.ImageList IsNot Nothing Then
                _TreeView.ImageList.Images.Add("PSystemFolder", Utils.GetImage("Common\AccessoriesFolder.png"))
                _TreeView.ImageList.Images.Add("PSystemRigid", Utils.GetImage(Manager.Instance.ImageName(Categories.PipeRigid)))
                _TreeView.ImageList.Images.Add("DefPSystemRigid", Utils.MergeImage(Manager.Instance.ImageName(Categories.PipeRigid), "Overlays\check_small.png"))
                _TreeView.ImageList.Images.Add("PSystemFlex", Utils.GetImage(Manager.Instance.ImageName(Categories.PipeFlexible)))
                _TreeView.ImageList.Images.Add("DefPSystemFlex", Utils.MergeImage(Manager.Instance.ImageName(Categories.PipeFlexible), "Overlays\check_small.png"))
                _TreeView.ImageList.Images.Add("PSystemDrainage", Utils.GetImage(Manager.Instance.ImageName(Categories.PipeDrainage)))
                _TreeView.ImageList.Images.Add("DefPSystemDrainage", Utils.MergeImage(Manager.Instance.ImageName(Categories.PipeDrainage), "Overlays\check_small.png"))
            End If
        End If

        _TreeView.BeginUpdate()
        ' Clearing replaces every node object. Callers that want to keep a selection must find the
        ' node again afterwards, by tag or by name.
        _RootNode.Nodes.Clear()
        ' Folder nodes carry this panel as their Tag, while system nodes carry their PipingSystem.
        ' TreeView_AfterLabelEdit acts only on the latter.
        _RigidPSysNode = _RootNode.Nodes.Add("PSystemsRigid", MyStrings("RigidPipingSystems"), "PSystemFolder", "PSystemFolder")
        _RigidPSysNode.Tag = Me
        _RigidPSysNode.ContextMenuStrip = cmnuTree

        ' The flexible folder appears only for these two application IDs, and the drainage folder
        ' only for Ducted_Fan_Coil_Units. The air-duct folder depends on the licensing module and
        ' has a fixed, non-localized label.
        If Application.Current.Id = VelmeMex.Applications.IDs.Timologisi Or Application.Current.Id = VelmeMex.Applications.IDs.Ducted_Fan_Coil_Units Then
            _FlexPSysNode = _RootNode.Nodes.Add("PSystemsFlexible", MyStrings("FlexiblePipingSystems"), "PSystemFolder", "PSystemFolder")
            _FlexPSysNode.Tag = Me
            _FlexPSysNode.ContextMenuStrip = cmnuTree
        End If

        If Application.Current.Id = VelmeMex.Applications.IDs.Ducted_Fan_Coil_Units Then
            _DrainagePSysNode = _RootNode.Nodes.Add("PSystemsDrainage", MyStrings("DrainagePipingSystems"), "PSystemFolder", "PSystemFolder")
            _DrainagePSysNode.Tag = Me
            _DrainagePSysNode.ContextMenuStrip = cmnuTree
        End If

        If Licensing.Utils.HasDuctedFanCoilUnitsModule Then
            _FlexibleDuctPSysNode = _RootNode.Nodes.Add("FlexibleAirDucts", "Εύκαμπτοι αεραγωγοί", "PSystemFolder", "PSystemFolder")
            _FlexibleDuctPSysNode.Tag = Me
            _FlexibleDuctPSysNode.ContextMenuStrip = cmnuTree
        End If


        ' Each system goes under the folder for its PipeType, keyed "S:" plus its guid. A system
        ' whose folder was not created is skipped.
        For Each ps As PipingSystem In (ActiveProject.PipeSettings.PipingSystems)
            Dim parent = GetParentNode(ps.PipeType)
            If parent Is Nothing Then Continue For
            Dim icon = GetNodeIcon(ps.PipeType)
            Dim node As TreeNode = parent.Nodes.Add(String.Format("S:{0}", ps.guid), ps.Name, icon, icon)
            node.Tag = ps
            node.ContextMenuStrip = cmnuTree

            If IsDefaultSystem(ps) Then SetNodeAppearanceAsDefault(node)
        Next
        _RootNode.ExpandAll()
        _TreeView.EndUpdate()
    End Sub

    ''' <summary>
    ''' Compares references against the four default slots in PipeSettings, so a copy with equal
    ''' content does not count as a default.
    ''' </summary>
    Private Function IsDefaultSystem(pipingSystem As PipingSystem) As Boolean
        If pipingSystem Is ActiveProject.PipeSettings.DefaultRigidPipingSystem Then Return True
        If pipingSystem Is ActiveProject.PipeSettings.DefaultFlexiblePipingSystem Then Return True
        If pipingSystem Is ActiveProject.PipeSettings.DefaultFlexibleAluminiumDuctPipingSystem Then Return True
        If pipingSystem Is ActiveProject.PipeSettings.DefaultDrainagePipingSystem Then Return True

        Return False
    End Function

    ''' <summary>
    ''' The lookup is rebuilt on each call from the current folder fields, so a folder that was not
    ''' created maps to Nothing. A tube type outside these four raises KeyNotFoundException.
    ''' </summary>
    Private Function GetParentNode(ByVal tubeType As PipeTable.TubeType) As TreeNode
        Dim lookup As Dictionary(Of PipeTable.TubeType, TreeNode) =
            New Dictionary(Of PipeTable.TubeType, TreeNode) From {
                {PipeTable.TubeType.Rigid, Me._RigidPSysNode},
                {PipeTable.TubeType.Flexible, Me._FlexPSysNode},
                {PipeTable.TubeType.Drainage, Me._DrainagePSysNode},
                {PipeTable.TubeType.FlexibleAirDuct, Me._FlexibleDuctPSysNode}
                }
        Return lookup(tubeType)
    End Function

    ''' <summary>
    ''' Flexible air-duct systems share the drainage icon key, so a default duct system shows
    ''' "DefPSystemDrainage".
    ''' </summary>
    Private Function GetNodeIcon(ByVal tubeType As PipeTable.TubeType) As String
        Dim lookup As Dictionary(Of PipeTable.TubeType, String) =
            New Dictionary(Of PipeTable.TubeType, String) From {
                {PipeTable.TubeType.Rigid, "PSystemRigid"},
                {PipeTable.TubeType.Flexible, "PSystemFlex"},
                {PipeTable.TubeType.Drainage, "PSystemDrainage"},
                {PipeTable.TubeType.FlexibleAirDuct, "PSystemDrainage"}
                }
        Return lookup(tubeType)
    End Function

    ''' <summary>
    ''' The text is cleared and set again after the bold font is applied. WinForms measures a node's
    ''' label from its text, and resetting the text makes the wider bold label fit instead of being
    ''' clipped. The image key changes, for example, from "PSystemRigid" to "DefPSystemRigid".
    ''' </summary>
    Private Sub SetNodeAppearanceAsDefault(node As TreeNode)
        If node Is Nothing Then Exit Sub
        If node.TreeView Is Nothing Then Exit Sub
        Dim myText = node.Text
        node.Text = ""
        node.NodeFont = New Font(node.TreeView.Font, FontStyle.Bold)
        node.Text = myText
        node.ImageKey = "Def" & node.ImageKey
        node.SelectedImageKey = node.ImageKey
    End Sub

#End Region

#End Region

#Region "IHasToolset"
    ''' <summary>
    ''' The toolset is built only on the first read: one tab holding one group of four large
    ''' buttons. Their keys match the lowercase command names handled in Action. Tool states are
    ''' recomputed on every read.
    ''' </summary>
    ReadOnly Property ToolSet As Toolset Implements IHasToolSet.ToolSet
        Get
            If MyToolset Is Nothing Then
                MyToolset = New Toolset(Me.Name)
                Dim tab As New RibbonTab("TabGeneral", "General")
                MyToolset.Ribbon.AddTabs(tab)

                Dim TG_PSystems As New RibbonGroup("GroupPSystems", MyStrings("GroupPSystems"))
                Dim AddPSystemIcon = "piping_system_gray_add_32.png"
                Dim CopyPSystemIcon = "piping_system_gray_copy_32.png"
                Dim SetDefaultPSystemIcon = "piping_system_gray_check_32.png"
                Dim DeletePSystemIcon = "piping_system_gray_delete_32.png"
                TG_PSystems.AddTool("AddPSystem", MyStrings("Tool_AddPSystem"), MyStrings("Tool_AddPSystem"), Tool.ToolType.Button, AddPSystemIcon, AddPSystemIcon, Tool.ToolSize.Large, True)
                TG_PSystems.AddTool("CopyPSystem", MyStrings("Tool_CopyPSystem"), MyStrings("Tool_CopyPSystem"), Tool.ToolType.Button, CopyPSystemIcon, CopyPSystemIcon, Tool.ToolSize.Large, True)
                TG_PSystems.AddTool("SetDefaultPSystem", MyStrings("Tool_SetDefaultPSystem"), MyStrings("Tool_SetDefaultPSystem"), Tool.ToolType.Button, SetDefaultPSystemIcon, SetDefaultPSystemIcon, Tool.ToolSize.Large, True)
                TG_PSystems.AddTool("DeletePSystem", MyStrings("Tool_DeletePSystem"), MyStrings("Tool_DeletePSystem"), Tool.ToolType.Button, DeletePSystemIcon, DeletePSystemIcon, Tool.ToolSize.Large, True)

                tab.Groups.Add(TG_PSystems)

            End If

            EnableDisableTools()

            Return MyToolset
        End Get
    End Property

    Public Sub UpdateMyToolset(ToolKey As String, e As ToolStateChangedEventArgs) Implements IHasToolSet.UpdateMyToolset
        MyToolset.UpdateToolState(ToolKey, e)
    End Sub

    ''' <summary>
    ''' Commands are matched in lowercase, so ribbon keys such as "AddPSystem" and menu item names
    ''' reach the same branch. The function returns True for every command, including unknown ones.
    ''' </summary>
    Public Function Action(cmd As String, Optional arg As Object = Nothing) As Boolean Implements IReceivesActions.Action
        Select Case cmd.ToLowerInvariant
            ' After undo or redo the bound system's values may have changed underneath the
            ' controls, so the controls are redrawn.
            Case "afterundo", "afterredo"
                UpdateControls()
            Case "addpsystem", cmnuPSysNew.Name.ToLowerInvariant
                AddNewsystem()
            Case cmnuPSysNewFromLibrary.Name.ToLowerInvariant
                AddSystemFromLibrary()
            Case "copypsystem", cmnuPSysCopy.Name.ToLowerInvariant
                CopySystem()
            Case cmnuPSysAddToRefLib.Name.ToLowerInvariant
                AddSystemToLibrary()
            Case "deletepsystem", cmnuPSysDelete.Name.ToLowerInvariant
                DeleteSystem()
            Case "setdefaultpsystem", cmnuPSysSetAsDefault.Name.ToLowerInvariant
                SetSystemAsDefault()
            ' Label editing is switched on only for this edit. TreeView_AfterLabelEdit switches it
            ' off again once a label is submitted.
            Case "rename"
                If _TreeView IsNot Nothing AndAlso _TreeView.SelectedNode IsNot Nothing Then
                    _TreeView.LabelEdit = True
                    _TreeView.SelectedNode.BeginEdit()
                End If
        End Select
        Return True
    End Function

    Public Sub ProcessKeyStroke(lAlt As Boolean, lCtrl As Boolean, lShift As Boolean, KeyCode As Keys) Implements IReceivesActions.ProcessKeyStroke

    End Sub

    ''' <summary>
    ''' The system type comes from the selected folder through SelectPipingSystemType, and a
    ''' cancelled choice leaves the project unchanged. The wait cursor is shown while
    ''' AddPipingSystem raises the change and rebuilds the tree.
    ''' </summary>
    Private Sub AddNewsystem()
        Dim psysType = SelectPipingSystemType()
        If psysType = PipingSystem.Types.Undefined Then Exit Sub

        Me.UseWaitCursor = True
        Dim newPsys = AddPipingSystem(psysType, True)

        Me.UseWaitCursor = False
    End Sub

    Private Sub AddSystemFromLibrary()

        Dim tubeType As PipeTable.TubeType = PipeTable.TubeType.Rigid
        If _FlexPSysNode Is _TreeView.SelectedNode Then tubeType = PipeTable.TubeType.Flexible
        If ActivePSystem IsNot Nothing Then tubeType = ActivePSystem.PipeType


        ' The library selection panel is created on the first import and reused on later ones.
        If _pnlLibSystems Is Nothing Then
            _pnlLibSystems = New pnlLibPipingSystems(pnlLibPipingSystems.Modes.SelectSystems)
        End If

        Dim frm As New frmGenericDialog(MyStrings("Msg_SelectSystems"), "Common\Database.png", _pnlLibSystems, Application.Current.Language)
        If frm.ShowDialog() = DialogResult.OK Then
            ' All selected systems, together with any pipe models and fitting tables they bring
            ' into the project, are collected into one Command.
            Dim changes As New List(Of UndoableChange)
            Dim addedModels As New ExtendedList(Of ISerializable)
            For Each s In _pnlLibSystems.SelectedSystems
                Dim ps = s
                changes.Add(UndoableChange.AddToList(ps, ActiveProject.PipeSettings.PipingSystems, Nothing, "", -1))
                Dim modelChanges = VelmeMex.Products.Util.CheckForModelAndAdd(DirectCast(ActiveProject, IProjectWithProducts), ps.PipeModel)
                ' addedModels holds the guids already handled in this import. For example, when
                ' two selected systems share one pipe model, only the first system contributes
                ' that model's changes.
                Dim modelCarriesThrough = addedModels.GetItem(Function(item) item.guid.Equals(ps.PipeModel.guid)) IsNot Nothing
                If modelCarriesThrough = False Then
                    changes.AddRange(modelChanges)
                    addedModels.Add(ps.PipeModel)
                End If

                ' Fitting families are tracked in the same guid list as models, so a family used
                ' by several systems or fitting types is added once.
                For Each ft As PipingSystem.FittingTypes In ps.CompatibleFittingTypes
                    If ps.FittingFamily(ft) IsNot Nothing Then
                        Dim tableChanges = VelmeMex.Products.Util.CheckForTableAndAdd(DirectCast(ActiveProject, IProjectWithProducts), ps.FittingFamily(ft))
                        Dim accessoryCarriesThrough = addedModels.GetItem(Function(item) item.guid.Equals(ps.FittingFamily(ft).guid)) IsNot Nothing
                        If accessoryCarriesThrough = False Then
                            changes.AddRange(tableChanges)
                            addedModels.Add(ps.FittingFamily(ft))
                        End If
                    End If
                Next


            Next
            ' Nothing is raised or reloaded when the dialog returned no systems.
            If changes.Count > 0 Then
                Dim cmd As New Command(changes, "",
                                       AddressOf LoadTreeNodes, _RootNode)
                RaiseEvent DataChanged(cmd, Me)
                LoadTreeNodes(_RootNode)
            End If
        End If
    End Sub

    ''' <summary>
    ''' The copy is named after its source with " (Copy)" appended; "Loop 1" becomes "Loop 1
    ''' (Copy)". After the reload its node is found by tag, selected, and put into label edit so the
    ''' user can rename it at once.
    ''' </summary>
    Private Sub CopySystem()
        If ActivePSystem Is Nothing Then Exit Sub

        Dim ps = CopyUtil.GetCopy(ActivePSystem)
        With ps
            .Name = .Name & " (Copy)"
        End With
        Dim change = UndoableChange.AddToList(ps, ActiveProject.PipeSettings.PipingSystems, Nothing, "", -1)
        Dim command As New Command(change, "",
                                  AddressOf LoadTreeNodes, _RootNode)
        RaiseEvent DataChanged(command, Me)
        LoadTreeNodes(_RootNode)
        Dim n = Treeview.GetTreeNodeByTag(ps, _TreeView.Nodes)
        If n IsNot Nothing Then _TreeView.SelectedNode = n
        Me.Action("Rename")
    End Sub

    ''' <summary>
    ''' InputBox returns an empty string on cancel, and a blank name also aborts. A copy of the
    ''' system, with its pipe model and fitting tables, is written to a new user library and saved.
    ''' The project itself is not changed and no Command is raised.
    ''' </summary>
    Private Sub AddSystemToLibrary()
        If ActivePSystem Is Nothing Then Exit Sub
        Dim newname As String = InputBox(MyStrings("Msg_AddToLibName"), MyStrings("Msg_AddToLibTitle"), ActivePSystem.Name)
        If newname.Trim = "" Then Exit Sub

        Dim [lib] As New PipingSystems(LibraryType.User, _Units)
        Dim ps = CopyUtil.GetCopy(ActivePSystem)
        ps.Name = newname
        [lib].Systems.Add(ps)
        [lib].CheckAndAddModel(ps.PipeModel)
        For Each ft As PipingSystem.FittingTypes In ps.CompatibleFittingTypes
            If ps.FittingFamily(ft) IsNot Nothing Then [lib].CheckAndAddTable(ps.FittingFamily(ft))
        Next
        [lib].Save()
        MsgBox(MyStrings("Msg_SystemAddedToLibrary"), MsgBoxStyle.Information)
    End Sub

    ''' <summary>
    ''' Deletion is refused, in this order, for a default system, for the last system of its pipe
    ''' type, and for a system still in use, where the usage count is shown. For example, with only
    ''' one rigid system left, nn is 1 and the delete stops.
    ''' </summary>
    Private Sub DeleteSystem()
        If ActivePSystem Is Nothing Then Exit Sub
        Dim title As String = SimpleLocalization.L("Delete a Pipe-system from Project",
                                                   "Διαγραφή ενός συστήματος σωλήνωσης από το Έργο")

        If ActivePSystem Is ActiveProject.PipeSettings.DefaultRigidPipingSystem _
            Or ActivePSystem Is ActiveProject.PipeSettings.DefaultFlexiblePipingSystem _
            Or ActivePSystem Is ActiveProject.PipeSettings.DefaultFlexibleAluminiumDuctPipingSystem _
            Or ActivePSystem Is ActiveProject.PipeSettings.DefaultDrainagePipingSystem Then
            MsgBox(MyStrings("Msg_CannotDeleteDefault", ActivePSystem.Name), MsgBoxStyle.Exclamation, title)
            Exit Sub
        End If

        Dim nn As Integer = ActiveProject.PipeSettings.PipingSystems.GetItems(Function(item) item.PipeType = ActivePSystem.PipeType).Count
        If nn < 2 Then
            MsgBox(MyStrings("Msg_CannotDeleteLast"), MsgBoxStyle.Exclamation, title)
            Exit Sub
        End If

        nn = ActiveProject.PipeSettings.PipingSystemUsages(ActivePSystem)
        If nn > 0 Then
            MsgBox(MyStrings("Msg_PSystemIsUsed", ActivePSystem.Name, nn.ToString), MsgBoxStyle.Exclamation, title)
            Exit Sub
        End If

        Dim change = UndoableChange.RemoveFromList(ActivePSystem, ActiveProject.PipeSettings.PipingSystems, Nothing, "", -1)
        Dim command As New Command(change, "",
                                   AddressOf LoadTreeNodes, _RootNode)
        RaiseEvent DataChanged(command, Me)

        ' The parent folder is captured before the reload, because the reload replaces the node
        ' objects. It is then found again by its Name key, such as "PSystemsRigid", and selected.
        Dim Node = _TreeView.SelectedNode.Parent
        LoadTreeNodes(_RootNode)
        Node = Treeview.GetTreeNode(Node.Name, _TreeView.Nodes)
        If Node IsNot Nothing Then _TreeView.SelectedNode = Node
    End Sub

    ''' <summary>
    ''' Each pipe type maps to the PipeSettings property holding its default. The UndoableChange
    ''' sets that property by name and keeps the old default for undo, and the tree reload then
    ''' moves the bold default marking.
    ''' </summary>
    Private Sub SetSystemAsDefault()
        If ActivePSystem Is Nothing Then Exit Sub
        Dim propName As String = String.Empty
        Dim oldPSystem As Object = Nothing

        Select Case ActivePSystem.PipeType
            Case PipeTable.TubeType.Rigid
                propName = "DefaultRigidPipingSystem"
                oldPSystem = ActiveProject.PipeSettings.DefaultRigidPipingSystem
            Case PipeTable.TubeType.Flexible
                propName = "DefaultFlexiblePipingSystem"
                oldPSystem = ActiveProject.PipeSettings.DefaultFlexiblePipingSystem
            Case PipeTable.TubeType.FlexibleAirDuct
                propName = "DefaultFlexibleAluminiumDuctPipingSystem"
                oldPSystem = ActiveProject.PipeSettings.DefaultFlexibleAluminiumDuctPipingSystem
            Case PipeTable.TubeType.Drainage
                propName = "DefaultDrainagePipingSystem"
                oldPSystem = ActiveProject.PipeSettings.DefaultDrainagePipingSystem
        End Select

        Dim change = New UndoableChange(ActiveProject.PipeSettings, propName, ActivePSystem, oldPSystem, Nothing, "")
        Dim command As New Command(change, "",
                                   AddressOf LoadTreeNodes, _RootNode)
        RaiseEvent DataChanged(command, Me)
        LoadTreeNodes(_RootNode)
        Dim node = Treeview.GetTreeNodeByTag(ActivePSystem, _TreeView.Nodes)
        If node IsNot Nothing Then _TreeView.SelectedNode = node
    End Sub

    ''' <summary>
    ''' Only the four folder nodes map to a tube type. Any other node, including the root or a
    ''' system node, throws.
    ''' </summary>
    Private Function GetPipingSystemTubeType(node As TreeNode) As PipeTable.TubeType
        If node Is _FlexPSysNode Then
            Return PipeTable.TubeType.Flexible
        ElseIf node Is _DrainagePSysNode Then
            Return PipeTable.TubeType.Drainage
        ElseIf node Is _RigidPSysNode Then
            Return PipeTable.TubeType.Rigid
        ElseIf node Is _FlexibleDuctPSysNode Then
            Return PipeTable.TubeType.FlexibleAirDuct
        Else
            Throw New Exception("This should not happen")
        End If
    End Function

    ''' <summary>
    ''' Only the rigid and drainage folders offer a choice. Every other folder returns
    ''' FlexiblePipe_PEX directly without a dialog. The list holds the project's system types whose
    ''' pipe type matches the folder, labelled from the "SystemTypes." resource keys.
    ''' </summary>
    Private Function SelectPipingSystemType() As PipingSystem.Types
        Dim tubeType As PipeTable.TubeType = GetPipingSystemTubeType(_TreeView.SelectedNode)


        Dim validTypes As New List(Of PipeTable.TubeType) From {PipeTable.TubeType.Rigid, PipeTable.TubeType.Drainage}

        If validTypes.Contains(tubeType) = False Then Return PipingSystem.Types.FlexiblePipe_PEX

        Dim sysNames As LocalizedStrings = New LocalizedStrings(ResourceFiles.LoadLocalizedObjectInfo("Heating.PipingSystem", Application.Current.Language), "Heating.PipingSystem")
        Dim items = ActiveProject.GetPipingSystemTypes.Where(Function(st) tubeType = PipingSystem.PipeTypeFromSystemType(st)).Select(Function(st) New ComboBoxIDItem(sysNames.LocalizedString("SystemTypes." & st.ToString), st.ToString, st)).ToList()

        Dim frm = New frmSelectFromList(MyStrings("Msg_SelectPSystemType"), items, False, "") With {.StartPosition = FormStartPosition.CenterScreen}
        If TSystem.UnitTestsUtil.InUnitTests Then Return Tests.Stubs.PipingSystemType 'for testing porposes
        ' On cancel or an empty selection this returns Nothing, which for an enum is its zero
        ' value.
        If frm.ShowDialog() = DialogResult.Cancel OrElse frm.SelectedComboItems.Length = 0 Then Return Nothing
        Return CType(frm.SelectedComboItems(0).Tag, PipingSystem.Types)
    End Function

    ''' <summary>
    ''' Public so that callers can add a system without the dialog. The name counts existing systems
    ''' of the same SystemType, so with two already present the new one becomes its description
    ''' followed by 3. Project defaults are applied before the change is raised.
    ''' </summary>
    Public Function AddPipingSystem(psysType As PipingSystem.Types, Optional showWaitForm As Boolean = False) As PipingSystem
        Dim frm As WaitForm = Nothing
        If showWaitForm Then
            frm = New WaitForm("Adding piping system", "Please wait", WaitForm.WaitImages.AddParameterToList, 0)
            frm.Show()
        End If
        Dim systemsInThisType = _PipeSettings.PipingSystems.GetItems(Function(item) item.SystemType = psysType, "", System.ComponentModel.ListSortDirection.Ascending)
        Dim count As Integer = systemsInThisType.Count
        Dim pSys As New PipingSystem(psysType)
        pSys.Name = String.Format("{0} {1}", pSys.Description, count + 1)
        ActiveProject.PipeSettings.SetDefaultValuesToPipingSystem(pSys)
        Dim change = UndoableChange.AddToList(pSys, ActiveProject.PipeSettings.PipingSystems, Nothing, "", -1)
        Dim command As New Command(change, "",
                                   AddressOf LoadTreeNodes, _RootNode)
        RaiseEvent DataChanged(command, Me)
        If showWaitForm Then frm.Close()

        ' After the tree is rebuilt, the pipe table nodes for the three categories are reloaded
        ' and the new system's node is selected.
        LoadTreeNodes(_RootNode)

        ReloadPipeTableNodes()

        Dim Node = Treeview.GetTreeNodeByTag(pSys, _TreeView.Nodes)
        If Node IsNot Nothing Then _TreeView.SelectedNode = Node

        Return pSys
    End Function

    ''' <summary>
    ''' Asks the host, through GenericEvent, to reload table nodes for the rigid, flexible and
    ''' drainage categories.
    ''' </summary>
    Private Sub ReloadPipeTableNodes()
        ' add new pipe tables
        For Each cat In {Categories.PipeRigid, Categories.PipeFlexible, Categories.PipeDrainage}
            RaiseEvent GenericEvent(Me, "ReloadTableNodes", cat)
        Next
    End Sub

    '--------------------------------------------------
    '  Ελεγχοι
    '--------------------------------------------------
    Private Sub SelectFitting()
        ' The accessory dialog is reused across calls. Suggested families come from the cached
        ' accessory library, filtered by the system's filter for the selected fitting type.
        If frmAccessories Is Nothing Then frmAccessories =
            New Products.UI.frmSelectAccessory(_Units, False)
        Dim selFittingType As PipingSystem.FittingTypes = XComboBox.GetSelectedItem(cbFittingType)
        Dim filter As PipeFittingsFilter = ActivePSystem.GetPipeFittingsFilter(selFittingType)
        Dim library As PipeAccessoriesLibrary = Manager.Instance.GetCachedLibrary(Categories.PipeAccessories,
          LibraryType.Xtra, ActiveProject.Units)
        Dim suggestedFamilies As List(Of PipeAccessoryTable) = library.FindAccessories(filter)
        Dim selAcc As PipeAccessoryModel = Nothing
        Dim selAccFamily As PipeAccessoryTable = ActivePSystem.FittingFamily(selFittingType)
        ' The preselected model is the current family's first model, otherwise the first model of
        ' the first suggested family, otherwise none.
        If selAccFamily IsNot Nothing AndAlso selAccFamily.Models.Count > 0 Then
            selAcc = selAccFamily.Models(0)
        End If
        If selAcc Is Nothing AndAlso suggestedFamilies.Count > 0 AndAlso
           suggestedFamilies(0).Models.Count > 0 Then selAcc = suggestedFamilies(0).Models(0)
        Dim Title As String = $"{MyStrings("PipeFittings")}, {MyStrings($"FittingTypes.{selFittingType}")}, " &
                              MyStrings("Msg_SelectFamily")
        frmAccessories.Text = Title
        frmAccessories.FamiliesToShow = suggestedFamilies
        frmAccessories.SetSelectedAccessory(selAcc)
        If frmAccessories.ShowDialog() = DialogResult.OK Then
            ' The dialog's choice is mapped to the project's matching accessory model. If no match
            ' exists, nothing changes.
            Dim selected As PipeAccessoryModel = ActiveProject.GetSameAccessoryModel(frmAccessories.SelectedAccessoryModel)
            If selected Is Nothing = False Then
                Dim oldFamily As ObjectReference = ActivePSystem.FittingFamilyRef(selFittingType)
                ' The change targets the system's ObjectReference for this fitting type, replacing
                ' its Obj with the selected model's table. The command text names the fitting
                ' type.
                Dim change As New UndoableChange(oldFamily, "Obj", selected.PipeAccessoryTable, oldFamily.Obj)
                Dim cmd = New Command(change, MyStrings("Msg_ChangedFittingType", MyStrings("FittingTypes." & selFittingType.ToString)))
                RaiseEvent DataChanged(cmd, Me)
                UpdateControls()
            End If
        End If
    End Sub

    ''' <summary>
    ''' The system's category selects a function that lists candidate pipe tables. Rigid and
    ''' drainage tables are filtered by material compatibility with the system, while hose and
    ''' flexible tables are not. A category outside the four raises KeyNotFoundException.
    ''' </summary>
    Private Sub SelectPipeModel()
        Dim cat = ActivePSystem.PipeCategory
        Dim lookup As Dictionary(Of Categories, Func(Of IEnumerable(Of ModelTable))) =
            New Dictionary(Of Categories, Func(Of IEnumerable(Of ModelTable))) From {
                {Categories.PipeHose, Function() ActiveProject.GetPipeTables(PipeTable.TubeType.FlexibleAirDuct)},
                {Categories.PipeFlexible, Function() ActiveProject.GetPipeTables(PipeTable.TubeType.Flexible)},
                {Categories.PipeDrainage, Function() ActiveProject.GetPipeTables(PipeTable.TubeType.Drainage).Where(Function(p) ActivePSystem.IsPipeMaterialCompatible(p.Material)).ToList},
                {Categories.PipeRigid, Function() ActiveProject.GetPipeTables(PipeTable.TubeType.Rigid).Where(Function(p) ActivePSystem.IsPipeMaterialCompatible(p.Material)).ToList}
            }
        Dim selCat As New List(Of ModelTable)(lookup(cat).Invoke)

        Dim selected As PipeModel = ActivePSystem.PipeModel
        ' With no current model, the first model of the first candidate table is preselected.
        If selected Is Nothing Then
            If selCat.Count > 0 AndAlso
                selCat(0).Models.Count > 0 Then selected = selCat(0).Models(0)
        End If

        ' The project-products dialog is created once and later receives the current category and
        ' tables, so that a reused dialog does not show stale candidates.
        If frmPipeModels Is Nothing Then
            frmPipeModels = New VelmeMex.Products.UI.frmSelectProjectProducts(cat, selCat, ActiveProject)
        Else
            frmPipeModels.Category = cat
            frmPipeModels.ProductTables = selCat
        End If

        If frmPipeModels.ShowDialog(selected) = DialogResult.OK Then
            Dim selModel As PipeModel = frmPipeModels.SelectedModel
            If selModel Is Nothing = False Then
                Dim changes As New List(Of UndoableChange)
                changes.Add(New UndoableChange(ActivePSystem, "PipeModel", selModel, ActivePSystem.PipeModel, Nothing, ""))
                Dim cmd = New Command(changes, "", Nothing, Nothing)
                RaiseEvent DataChanged(cmd, Me)
                UpdateControls()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Requires the system to have a pipe model, and the user must confirm. Only routes whose model
    ''' is rigid are changed: their piping system and model table are replaced, and their model is
    ''' replaced only when sizing is ByUser.
    ''' </summary>
    Private Sub ApplyPipeSettingsToAllPipes()
        Dim Model As PipeModel = ActivePSystem.PipeModel
        If Model Is Nothing Then
            ' error no default model
            MsgBox(MyStrings("Msg_NoDefaultPipeModelDefined", ActivePSystem.Name), MsgBoxStyle.Critical)
            Exit Sub
        End If

        If MsgBox(MyStrings("Msg_ApplySettingsToAllPipes"), MsgBoxStyle.Question Or MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            Dim changes As New List(Of UndoableChange)
            For Each pRoute In ActiveProject.PipeRoutes
                If pRoute.Model IsNot Nothing AndAlso pRoute.Model.PipeTable.Type = PipeTable.TubeType.Rigid Then
                    changes.Add(New UndoableChange(pRoute, "PipingSystem", ActivePSystem, pRoute.PipingSystem))
                    changes.Add(New UndoableChange(pRoute, "ModelTable", Model.PipeTable, pRoute.ModelTable))
                    If pRoute.ModelSizing = Elements.Sizing.ByUser Then changes.Add(New UndoableChange(pRoute, "Model", Model, pRoute.Model))
                End If
            Next

            ' After the change is raised, every route is resized and its hydraulics solved.
            ' Fittings, edge adapters and accessories are sized in a second pass, only after every
            ' route has gone through the first.
            If changes.Count > 0 Then
                Dim cmd = New Command(changes, MyStrings("Msg_SettingsAppliedToAllPipes"), Nothing)
                RaiseEvent DataChanged(cmd, Me)

                For Each pRoute In ActiveProject.PipeRoutes
                    pRoute.SizeModelAndSolveHydraulics()
                    pRoute.NeedsResketch = True
                Next

                For Each pRoute In ActiveProject.PipeRoutes
                    pRoute.SizeFittingsAndEdgeAapters()
                    pRoute.SizeAccessories()
                Next
            End If
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Forwards the bound control's Command with that control as the sender, then redraws so that
    ''' dependent labels follow the edit.
    ''' </summary>
    Private Sub XControls_ControlChangedData(sender As XControl, cmd As Command) Handles XControls.ControlChangedData
        RaiseEvent DataChanged(cmd, sender)
        UpdateControls()
    End Sub

    ''' <summary>
    ''' Changes made by code are ignored. When the user picks a fitting type that has no family yet,
    ''' the family picker opens immediately.
    ''' </summary>
    Private Sub CbFittingType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbFittingType.SelectedIndexChanged
        If lChangeByCode = True Then Exit Sub
        If ActivePSystem Is Nothing Then Exit Sub

        Dim selFittingType As PipingSystem.FittingTypes = XComboBox.GetSelectedItem(cbFittingType)
        If ActivePSystem.FittingFamily(selFittingType) Is Nothing Then
            SelectFitting()
        End If
        UpdateControls()
    End Sub

    Private Sub BtnSelectFitting_Click(sender As Object, e As EventArgs) Handles btnSelectFitting.Click
        SelectFitting()
    End Sub

    Private Sub BtnSelectRigidPipe_Click(sender As Object, e As EventArgs) Handles btnSelectRigidPipe.Click
        SelectPipeModel()
    End Sub

    Private Sub BtnApplyToAllPipes_Click(sender As Object, e As EventArgs) Handles btnApplyToAllPipes.Click
        ApplyPipeSettingsToAllPipes()
    End Sub

    ''' <summary>
    ''' Menu items are dispatched by their Name, which Action matches in lowercase.
    ''' </summary>
    Private Sub CmnuPSystem_Click(sender As Object, e As EventArgs) Handles cmnuPSysNew.Click, cmnuPSysDelete.Click, cmnuPSysCopy.Click, cmnuPSysSetAsDefault.Click, cmnuPSysAddToRefLib.Click, cmnuPSysNewFromLibrary.Click
        Me.Action(CType(sender, ToolStripMenuItem).Name)
    End Sub

    Private Sub TreeView_AfterSelect(sender As Object, e As TreeViewEventArgs)

    End Sub

    ''' <summary>
    ''' Label is Nothing when the edit ended without a new text, and that case is ignored. A blank
    ''' or whitespace label cancels the edit; otherwise the trimmed text, for example "Loop A" from
    ''' "  Loop A ", becomes the name. The change is executed here before DataChanged is raised.
    ''' </summary>
    Private Sub TreeView_AfterLabelEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.NodeLabelEditEventArgs)
        If e.Label Is Nothing = True Then Exit Sub

        Dim newLabel As String = e.Label.Trim
        If newLabel = "" Then
            e.CancelEdit = True
        Else
            If TypeOf e.Node.Tag Is PipingSystem Then
                Dim ps As PipingSystem = e.Node.Tag
                Dim cmd As New Command(
                    New UndoableChange(ps, "Name", newLabel, ps.Name, Nothing, ""), "", Nothing, Nothing)
                cmd.Execute(False)
                RaiseEvent DataChanged(cmd, Me)
                XControls.Update("")
            End If
        End If
        _TreeView.LabelEdit = False
    End Sub

    ''' <summary>
    ''' Only the rigid, flexible and drainage folders count as folders here. On those, only the
    ''' create items are enabled. Any other node, including the root, enables the per-system items
    ''' instead.
    ''' </summary>
    Private Sub CmnuTree_Opening(sender As Object, e As ComponentModel.CancelEventArgs) Handles cmnuTree.Opening
        Dim nodes As New List(Of TreeNode) From {_FlexPSysNode, _DrainagePSysNode, _RigidPSysNode}
        Dim IsFolder = nodes.Any(Function(p) p Is _TreeView.SelectedNode)
        cmnuPSysNewFromLibrary.Enabled = IsFolder
        cmnuPSysNew.Enabled = IsFolder
        cmnuPSysAddToRefLib.Enabled = IsFolder = False
        cmnuPSysCopy.Enabled = IsFolder = False
        cmnuPSysDelete.Enabled = IsFolder = False
        cmnuPSysSetAsDefault.Enabled = IsFolder = False
    End Sub

    ''' <summary>
    ''' Applies the same folder test as CmnuTree_Opening.
    ''' </summary>
    Private ReadOnly Property AddNewSystemControlsVisible As Boolean
        Get
            Dim nodes As New List(Of TreeNode) From {_FlexPSysNode, _DrainagePSysNode, _RigidPSysNode}
            Dim IsFolder = nodes.Any(Function(p) p Is _TreeView.SelectedNode)
            Return IsFolder
        End Get
    End Property

    ''' <summary>
    ''' Created on the first library import by AddSystemFromLibrary and reused afterwards.
    ''' </summary>
    Private _pnlLibSystems As pnlLibPipingSystems
End Class
End Namespace
