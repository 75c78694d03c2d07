' Provides an editor for climate and weather-file libraries. It shows a repository library and a
' user library as a tree of library, region (Category), country and location nodes, and each
' node's Tag holds its model object. Selecting a node fills either the locations grid or the
' pnlLocation detail panel, and EnableDisableTools then sets the ribbon and context-menu states
' for that node type. Ribbon and menu commands arrive through Action, which dispatches them by
' lower-case name to the add, delete, rename, clipboard, climate-copy, export and save routines.
' Add, delete, cut, paste, rename and flag edits are wrapped in undo Commands, executed at once
' and handed to the host through DataChanged. Repository edit rights and units come from the host,
' which the panel asks by raising GenericEvent and reading the ByRef reply.
Imports VelmeMex.WindowsForms.Treeview
Imports VelmeMex.WindowsForms.Toolsets
Imports VelmeMex.Models
Imports VelmeMex.Reports
Imports VelmeMex.Reports.ReportFactories
Imports VelmeMex.Units
Imports VelmeMex.WindowsForms.Infragistics.Grids
Imports VelmeMex.WindowsForms
Imports VelmeMex.Serialization.WindowsForms
Imports VelmeMex.Reflection
Imports VelmeMex.Applications
Imports VelmeMex.Undo
Imports VelmeMex.Localization
Imports VelmeMex.Libraries
Imports VelmeMex.WeatherFiles.Libraries
Imports VelmeMex.Documents

Namespace UI
''' <summary>
''' The tree sits in splitTree and the detail panel in splitMain.Panel1; the host is expected to
''' answer the "CanEditLibraries" and "GetUnits" requests and receives the events relayed from
''' pnlLocation.
''' </summary>
Public Class pnlLibWeatherFiles
    Implements IHasToolSet, IReceivesActions, IRaisesGenericEvent, IDataChanger, ILocalizable, IHasHelp

#Region " Events "

#Region " IHasToolSet Implementation "

    Public Event GetTool As IHasToolSet.GetToolEventHandler Implements IHasToolSet.GetTool
    Public Event UpdateVisualisedToolset As IHasToolSet.UpdateVisualisedToolsetEventHandler Implements IHasToolSet.UpdateVisualisedToolset
    Public Event DeleteRibbonGroupTools As IHasToolSet.DeleteRibbonGroupToolsEventHandler Implements IHasToolSet.DeleteRibbonGroupTools
    Public Event FocusRibbonTab As IHasToolSet.FocusRibbonTabEventHandler Implements IHasToolSet.FocusRibbonTab

#End Region

#Region " IDataChanger Implementation "

    Public Event DataChanged(ByVal cmd As VelmeMex.Undo.Command, ByVal sender As Object) Implements VelmeMex.Undo.IDataChanger.DataChanged

#End Region

#Region " IRaisesGenericEvent Implementation "

    Public Event GenericEvent(ByVal sender As Object, ByVal Name As String, ByRef arg As Object) Implements IRaisesGenericEvent.GenericEvent

#End Region

#End Region

#Region " Propreties "

    ''' <summary>
    ''' Serializes locations under the "LibLocations" clipboard format; ClipboardCopy writes it,
    ''' ClipboardPaste reads it back, and HaveDataForPaste tests for the same key.
    ''' </summary>
    Private _clipSer As New ClipboardSerializer(Nothing)

    ''' <summary>
    ''' Each node's Name is either a "R:" library key or a model guid string, which Reload,
    ''' Nodes.Find and the grid double-click use to locate nodes again after a rebuild.
    ''' </summary>
    Public WithEvents MyTree As New SearchableTreeView(False, "<Search>", "<No results found.>")

    ''' <summary>
    ''' Localization and binding helper for this panel's controls; Strings and the grids depend on
    ''' it, so the constructor creates it before InitializeGrids and Reload.
    ''' </summary>
    Private WithEvents _Controls As XControlList

    Private WithEvents _Toolset As Toolset
    ''' <summary>
    ''' Set only by MyTree_AfterSelect when a Location node is chosen and cleared on every other
    ''' selection, so DeleteLocation and ClipboardCopy use it as proof that a location node is
    ''' selected.
    ''' </summary>
    Private _ActiveLocation As Location
    ''' <summary>
    ''' Units obtained in Reload and shared with pnlLocation, both libraries, the unit labels and
    ''' the grids.
    ''' </summary>
    Dim _Units As Units

    ''' <summary>
    ''' Repository library, editable only when CanEdit is True; LoadMyTree adds its root node first,
    ''' so it is Nodes(0).
    ''' </summary>
    Private LibVelmemex As WeatherFiles.Libraries.WeatherFiles
    ''' <summary>
    ''' User library, always editable; GetNodeLibrary also falls back to it when a node has no
    ''' library ancestor.
    ''' </summary>
    Private LibUser As WeatherFiles.Libraries.WeatherFiles

    ''' <summary>
    ''' Detail editor for one location, created once in Reload; its DataChanged and GenericEvent are
    ''' handled and relayed below.
    ''' </summary>
    Private WithEvents _pnlLocation As pnlLocation
    ''' <summary>
    ''' Wraps GridLocations; the data source is replaced on each selection of a library, region or
    ''' country node.
    ''' </summary>
    Private _XGridLocations As VelmeMex.WindowsForms.XGrid

#End Region

#Region " Localization "

    ''' <summary>
    ''' Looks up a localized text through _Controls and merges the parameters into it. Before
    ''' _Controls exists it returns "&lt;key&gt; not found", for example "MyTree_User not found",
    ''' which is why the constructor creates _Controls before Reload builds the tree labels.
    ''' </summary>
    Private Overloads ReadOnly Property Strings(ByVal p1 As String, ByVal ParamArray param() As String) As String
        Get
            If _Controls IsNot Nothing Then
                Return _Controls.GetMergedString(p1, param)
            Else
                Return String.Format("{0} not found", p1)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Appends a suffix for the detail tab when a location is selected: with the Summer tab open
    ''' the result is "libraries/climate-data/summer". The General and mean-monthly tabs both map to
    ''' "/meanvalues", and any other node or tab gives the base path.
    ''' </summary>
    Public ReadOnly Property HelpTopic As String Implements VelmeMex.WindowsForms.IHasHelp.HelpTopic
        Get

            Dim uri As String = "libraries/climate-data"

            ' The tab checks read _pnlLocation, which exists once Reload has run in the
            ' constructor.
            If MyTree.SelectedNode Is Nothing = False AndAlso TypeOf MyTree.SelectedNode.Tag Is Location Then

                If _pnlLocation.tbcCity.SelectedTab Is _pnlLocation.tabGeneral Then

                    uri &= "/meanvalues"

                ElseIf _pnlLocation.tbcCity.SelectedTab Is _pnlLocation.tabCoordinates.Tab Then

                    uri &= "/coordinates"

                ElseIf _pnlLocation.tbcCity.SelectedTab Is _pnlLocation.tabSummer.Tab Then

                    uri &= "/summer"

                ElseIf _pnlLocation.tbcCity.SelectedTab Is _pnlLocation.tabWinter.Tab Then

                    uri &= "/winter"

                ElseIf _pnlLocation.tbcCity.SelectedTab Is _pnlLocation.tabWeatherFile.Tab Then

                    uri &= "/file"

                ElseIf _pnlLocation.tbcCity.SelectedTab Is _pnlLocation.tabMeanMonthlyValues.Tab Then

                    uri &= "/meanvalues"

                End If

            End If

            Return uri

        End Get
    End Property

    Public ReadOnly Property ResxFiles As List(Of String) Implements ILocalizable.ResxFiles
        Get
            Return ResourceFiles.GetResxFiles(Name)
        End Get
    End Property

#End Region

#Region " My Properties "

    ''' <summary>
    ''' Asks the host on every read by raising GenericEvent with "CanEditLibraries" and reading the
    ''' ByRef arg. When no handler sets arg it stays Nothing and the result is False, so the
    ''' repository stays read-only by default.
    ''' </summary>
    Private ReadOnly Property CanEdit As Boolean
        Get

            Dim arg As Object = Nothing

            RaiseEvent GenericEvent(Me, "CanEditLibraries", arg)

            If arg IsNot Nothing Then
                Return CType(arg, Boolean)
            Else
                Return False
            End If

        End Get
    End Property

#Region " Locked "

    ''' <summary>
    ''' True shows splitMain's second panel and False collapses it; UpdateMyToolset drives it from
    ''' the "ShowMap" button.
    ''' </summary>
    Private Property MapVisible As Boolean
        Get
            Return Not splitMain.Panel2Collapsed
        End Get
        Set(ByVal value As Boolean)
            splitMain.Panel2Collapsed = Not value
        End Set
    End Property

    Private _Locked As Boolean = False
    ''' <summary>
    ''' Setting this locks or unlocks the panel's controls through LockControls; MyTree_AfterSelect
    ''' sets it for country nodes from the library type and CanEdit.
    ''' </summary>
    Public Property Locked() As Boolean
        Get
            Return _Locked
        End Get
        Set(ByVal value As Boolean)
            _Locked = value
            VelmeMex.Applications.WindowsForms.Controls.LockControls(Me, value, True, Nothing)
        End Set
    End Property

#End Region

#End Region

#Region " New/Load/Closing "

    ''' <summary>
    ''' Order matters here: the tree and _Controls must exist before InitializeGrids (which reads
    ''' _Controls.Translations), and both must exist before Reload, which builds the tree, selects a
    ''' node and calls Localize on the grid and panel.
    ''' </summary>
    Sub New()
        InitializeComponent()
        VelmeMex.WindowsForms.Fonts.SetFont(Me, True)

        ' The tree is created in code with a search box and placeholder texts and docked into the
        ' left split panel together with the context menu.
        MyTree = New SearchableTreeView(False, "<Search>", "<No results found.>")
        Me.splitTree.Panel1.Controls.Add(MyTree)
        MyTree.Dock = DockStyle.Fill
        Me.MyTree.ContextMenuStrip = cmnuMyTree

        Me.SetIcons()

        ' Built after SetIcons and before any call to Strings, so tree labels such as the user
        ' root text resolve through it.
        _Controls = New XControlList(CType(Me, Control), Me.Name, Application.Current.Language, False)

        InitializeGrids()

        Reload()

    End Sub

    ''' <summary>
    ''' Sets up the locations grid with its visible columns. The name and location columns are
    ''' picked by language through SimpleLocalization.L, so an English UI shows NameEnglish and
    ''' LocationEnglish and other languages show Name and Location.
    ''' </summary>
    Private Sub InitializeGrids()

        'GridLocations
        '
        _XGridLocations = New XGrid(GridLocations,
                                             GridMode.DefaultLayoutMode,
                                             Application.Current.Language,
                                             _Controls.Translations,
                                             Me.Name,
                                             {SimpleLocalization.L("NameEnglish", "Name"), SimpleLocalization.L("LocationEnglish", "Location"), "LatitudeString", "LongitudeString", "Altitude", "SummerDesignDefined", "WinterDesignDefined", "MonthMeanTemperaturesDefined", "WeatherFileDefined", "MonthlyRadiationDefined", "MadeBy", "Source"},
                                             1)
        _XGridLocations.ShowSymbols = False
        ' InitiateGridLocations is passed to XGrid as the layout callback that sets row numbering
        ' and two-line headers.
        _XGridLocations.SetInitiateGridMethod(New XGrid.InitiateGridLayout(AddressOf InitiateGridLocations))

    End Sub

    ''' <summary>
    ''' Gets units from the host, falling back to a new Units when no handler answers "GetUnits". It
    ''' creates the detail panel once, creates each library once or pushes the new units into it,
    ''' and rebuilds the tree while keeping the selection. It ends with Localize.
    ''' </summary>
    Private Sub Reload()
        Dim arg As Object = Nothing

        RaiseEvent GenericEvent(Me, "GetUnits", arg)
        _Units = If(arg Is Nothing, New Units, CType(arg, Units))

        If Me._pnlLocation Is Nothing Then
            _pnlLocation = New pnlLocation(_Units)
            Me.splitMain.Panel1.Controls.Add(_pnlLocation)
            _pnlLocation.Dock = DockStyle.Fill
        End If

        If LibVelmemex Is Nothing Then
            LibVelmemex = New WeatherFiles.Libraries.WeatherFiles(LibraryType.Repository, _Units)
        Else
            LibVelmemex.Units = _Units
        End If

        If LibUser Is Nothing Then
            LibUser = New WeatherFiles.Libraries.WeatherFiles(LibraryType.User, _Units)
        Else
            LibUser.Units = _Units
        End If

        ' Captured before LoadMyTree clears and rebuilds all nodes; the old node object is
        ' detached afterwards, so it is found again by its Name across the whole tree.
        Dim tnSel As TreeNode = MyTree.SelectedNode

        LoadMyTree()

        If tnSel IsNot Nothing Then
            Dim tns As TreeNode() = MyTree.Nodes.Find(tnSel.Name, True)

            If tns.Length > 0 Then
                tnSel = tns(0)
            Else
                tnSel = Nothing
            End If
        End If

        If tnSel IsNot Nothing Then
            Me.MyTree.SelectedNode = tnSel
        Else
            ' With nothing to restore, the first root is selected, which is the repository library
            ' because LoadMyTree adds it first; the selection change fires MyTree_AfterSelect.
            MyTree.SelectedNode = MyTree.Nodes(0)
        End If

        Localize(Application.Current.Language)

    End Sub

    ''' <summary>
    ''' Unit labels are replaced before _Controls.Localize runs, and the unit descriptions are
    ''' assigned to _Controls and to the grid before each is localized, so captions show the project
    ''' units. The call needs _XGridLocations and _pnlLocation, which InitializeGrids and Reload
    ''' create beforehand.
    ''' </summary>
    Public Sub Localize(ByVal Language As String) Implements ILocalizable.Localize
        VelmeMex.Applications.WindowsForms.UnitsFunctions.ChangeUnitLabelsToProjectUnits(_Units, CType(Me, Control))

        Me._Controls.CurrentUnits = _Units.GetUnitDescriptions(False)

        Me._Controls.Localize(Language)

        Me._XGridLocations.CurrentUnits = _Units.GetUnitDescriptions(True)

        Me._XGridLocations.Localize(Language, True)

        Me._pnlLocation.Localize(Language)

    End Sub

    Private Sub SetIcons()
        Me.cmnuNew.Image = Imaging.Utils.GetImage("Common\16_document.png")
        Me.cmnuCopy.Image = Imaging.Utils.GetImage("Common\copy_edit_co.png")

        Me.cmnuCut.Image = Imaging.Utils.GetImage("Common\Cut_red.png")
        Me.cmnuPaste.Image = Imaging.Utils.GetImage("Common\paste.png")

        Me.cmnuDelete.Image = Imaging.Utils.GetImage("Common\DeleteRed_16x16.png")
        Me.cmnuRename.Image = Imaging.Utils.GetImage("Common\rename2.png")

    End Sub

    ''' <summary>
    ''' Without an argument, rebuilds the whole tree: it builds a fresh image list, clears all nodes
    ''' and adds the two library roots. With a node, it clears that node's children and rebuilds
    ''' them one level down by the type of its Tag, recursing until locations. The Commands below
    ''' receive it as their callback together with a node, and a Nothing node means a full rebuild.
    ''' </summary>
    Private Sub LoadMyTree(Optional ByVal mNode As Object = Nothing)

        Dim Node As TreeNode = CType(mNode, TreeNode)

        If Node Is Nothing Then
            Dim imgl As New ImageList
            imgl.ColorDepth = ColorDepth.Depth32Bit
            With imgl
                .Images.Add("World", Imaging.Utils.GetImage("Common\Globe1_16x16.png"))
                .Images.Add("WorldLocked", Imaging.Utils.GetImage("Common\GlobeLocked16.png"))
                .Images.Add("City", Imaging.Utils.GetImage("Common\company_16x16.png"))
                .Images.Add("CityLocked", Imaging.Utils.GetImage("Common\company_locked_16x16.png"))
                .Images.Add("Weather", Imaging.Utils.GetImage("Common\weather.png"))
                .Images.Add("NewCountry", Imaging.Utils.GetImage("Flags\Countries\generic_flag.png"))

                ' Adds keys "Month1" to "Month12", each with a day image from the WeatherFiles
                ' folder.
                For I As Integer = 1 To 12
                    .Images.Add(String.Format("Month{0}", I), Imaging.Utils.GetImage(String.Format("WeatherFiles\day{0}.png", I)))
                Next

            End With

            MyTree.Nodes.Clear()
            MyTree.ImageList = imgl

            ' The key is "R:" plus the enum name, for example "R:Repository"; Reload looks roots
            ' up again by this key.
            Node = MyTree.Nodes.Add(String.Format("R:{0}", LibraryType.Repository), "VelmeMex", "WorldLocked", "WorldLocked")
            Node.Tag = LibVelmemex
            LoadMyTree(Node)
            Node.Expand()

            Node = MyTree.Nodes.Add(String.Format("R:{0}", LibraryType.User), Me.Strings("MyTree_User"), "World", "World")

            Node.Tag = LibUser
            LoadMyTree(Node)
            Node.Expand()

        Else

            'Load Lib's children
            Node.Nodes.Clear()

            ' The first TypeOf branch that matches is used; a Location node matches none, so its
            ' children are just cleared and it stays a leaf.
            Select Case True

                Case TypeOf Node.Tag Is WeatherFiles.Libraries.WeatherFiles

                    Dim [Lib] As WeatherFiles.Libraries.WeatherFiles = GetNodeLibrary(Node)
                    Dim imageKey As String = If([Lib].Type = LibraryType.Repository, "WorldLocked", "World")

                    'Load Continents
                    For Each cat As Models.Category In [Lib].Regions
                        ' The node Name is the category guid, and the text is the English or local
                        ' name depending on the UI language.
                        Dim SubNode As TreeNode = Node.Nodes.Add(cat.guid.ToString, SimpleLocalization.L(cat.Name_English, cat.Name), imageKey, imageKey)
                        SubNode.Tag = cat

                        'Load Countries
                        LoadMyTree(SubNode)

                        ' Regions are expanded as they load, while countries below stay collapsed.
                        SubNode.Expand()
                    Next

                Case TypeOf Node.Tag Is Models.Category

                    Dim [Lib] As WeatherFiles.Libraries.WeatherFiles = GetNodeLibrary(Node)

                    Dim cat As Category = CType(Node.Tag, Models.Category)

                    'Load Countries
                    For Each Countr As Country In [Lib].Countries(cat)

                        ' Flags are cached in the shared image list under "icon_" plus the country
                        ' Name, so two countries with the same Name share whichever bitmap was
                        ' added first; countries without a bitmap use the generic "NewCountry"
                        ' flag.
                        Dim imageKey As String = "icon_" & Countr.Name

                        If Countr.IconBitmap IsNot Nothing Then
                            If MyTree.ImageList.Images.ContainsKey(imageKey) = False Then
                                If Countr.IconBitmap IsNot Nothing Then MyTree.ImageList.Images.Add(imageKey, Countr.IconBitmap)
                            End If
                        Else
                            imageKey = "NewCountry"
                        End If

                        Dim SubNode As TreeNode = Node.Nodes.Add(Countr.guid.ToString, SimpleLocalization.L(Countr.NameEnglish, Countr.Name), imageKey, imageKey)
                        SubNode.Tag = Countr

                        'Load Locations
                        LoadMyTree(SubNode)

                    Next

                Case TypeOf Node.Tag Is Country

                    Dim [Lib] As WeatherFiles.Libraries.WeatherFiles = GetNodeLibrary(Node)

                    Dim Countr As Country = CType(Node.Tag, Country)

                    ' Locations of the repository library get the locked city icon.
                    Dim imageKey As String = If([Lib].Type = LibraryType.Repository, "CityLocked", "City")

                    'Load Locations
                    For Each City As Location In Countr.Locations()
                        Dim SubNode As TreeNode = Node.Nodes.Add(City.guid.ToString, SimpleLocalization.L(City.NameEnglish, City.Name), imageKey, imageKey)
                        SubNode.Tag = City

                        LoadMyTree(SubNode)
                    Next

            End Select
        End If

    End Sub

    ''' <summary>
    ''' Walks up through the parents until a node tagged with a library is found. A node with no
    ''' such ancestor yields LibUser, for example a newly created node that is not attached to a
    ''' root.
    ''' </summary>
    Public Function GetNodeLibrary(ByVal node As TreeNode) As WeatherFiles.Libraries.WeatherFiles

        If TypeOf node.Tag Is WeatherFiles.Libraries.WeatherFiles Then
            Return CType(node.Tag, WeatherFiles.Libraries.WeatherFiles)
        ElseIf node.Parent IsNot Nothing Then
            Return GetNodeLibrary(node.Parent)
        End If

        Return LibUser

    End Function

#End Region

#Region " ToolSet "

    ''' <summary>
    ''' Built on first access; later reads return the same instance.
    ''' </summary>
    Public ReadOnly Property ToolSet As Toolset Implements IHasToolSet.ToolSet
        Get
            If _Toolset Is Nothing Then
                Return GetToolset()
            Else
                Return _Toolset
            End If
        End Get
    End Property

    ''' <summary>
    ''' Builds one ribbon tab from the shared edit, clipboard and library-export groups plus this
    ''' panel's weather group with the CopyClimateData and CreateWeatherFile buttons.
    ''' EnableDisableTools and Action refer to the tools by their keys, such as "NewItem",
    ''' "DeleteItem", "Paste" and "ExportExcel".
    ''' </summary>
    Private Function GetToolset() As Toolset
        _Toolset = New Toolset(Me.Name)

        Dim grpWeatherData As New RibbonGroup("GroupLibWeather", Me.Strings("WeatherData"))
        With grpWeatherData
            .AddTool("CopyClimateData", Me.Strings("toolCopyClimateData"), Me.Strings("toolCopyClimateData_Tooltip"), Tool.ToolType.Button, "WeatherFiles\weather_copy16x16.png", "WeatherFiles\weather_copy32x32.png", Tool.ToolSize.MediumAndLarge, True)
            .AddTool("CreateWeatherFile", Me.Strings("toolCreateWeatherFile"), Me.Strings("toolCreateWeatherFile_Tooltip"), Tool.ToolType.Button, "WeatherFiles\weather_copy16x16.png", "Common\NewProject_32x32.png", Tool.ToolSize.MediumAndLarge, True)
        End With

        Dim RibLibWeather As New RibbonTab("TabLibWeatherFiles", "", "", True)

        RibLibWeather.AddGroups(RibbonGroups.GetEditGroup(Application.Current.Language),
                                grpWeatherData,
                                RibbonGroups.GetClipboardGroup(Application.Current.Language, True, True, False, True),
                                RibbonGroups.GetLibraryExportGroup(Application.Current.Language, Nothing, False, False, False))

        _Toolset.Ribbon.AddTabs(RibLibWeather)


        Return _Toolset

    End Function

    ''' <summary>
    ''' Reads _Toolset directly, so ToolSet must already have been built; after the state update the
    ''' map pane follows the Checked state of the "ShowMap" state button.
    ''' </summary>
    Sub UpdateMyToolset(ByVal ToolKey As String, ByVal e As ToolStateChangedEventArgs) Implements IHasToolSet.UpdateMyToolset
        _Toolset.UpdateToolState(ToolKey, e)
        MapVisible = CType(_Toolset.GetTool("ShowMap"), StateButton).Checked
    End Sub

    ''' <summary>
    ''' Disables every ribbon tool and context-menu item, then enables only what suits the selected
    ''' node type and library. Library nodes allow New; regions allow New, Delete and Rename;
    ''' countries add Paste and Excel export; locations allow Copy, Cut, Delete, climate copy,
    ''' weather-file creation, print preview and export. It finishes by asking the host to redraw
    ''' the ribbon.
    ''' </summary>
    Private Sub EnableDisableTools()

        ToolSet.Disable()

        For Each it As System.Windows.Forms.ToolStripItem In cmnuMyTree.Items
            it.Enabled = False
        Next

        ' Without a selection it returns here, so everything stays disabled.
        If Me.MyTree.SelectedNode Is Nothing Then Exit Sub

        Dim [lib] As WeatherFiles.Libraries.WeatherFiles = Me.GetNodeLibrary(MyTree.SelectedNode)

        ' A user library can always be changed; a repository library only when the host grants
        ' CanEdit. For example, a repository node with no host reply gives False.
        Dim lCanChange As Boolean = [lib].Type = LibraryType.User OrElse CanEdit

        With Me.MyTree.SelectedNode

            Select Case True

                Case TypeOf .Tag Is WeatherFiles.Libraries.WeatherFiles

                    ToolSet.GetTool("NewItem").Enabled = lCanChange
                    cmnuNew.Enabled = lCanChange


                Case TypeOf .Tag Is Models.Category

                    ToolSet.GetTool("NewItem").Enabled = lCanChange
                    cmnuNew.Enabled = lCanChange


                    cmnuDelete.Enabled = lCanChange
                    ToolSet.GetTool("DeleteItem").Enabled = lCanChange

                    cmnuRename.Enabled = lCanChange
                    ToolSet.GetTool("RenameItem").Enabled = lCanChange

                Case TypeOf .Tag Is Country

                    ToolSet.GetTool("NewItem").Enabled = lCanChange
                    cmnuNew.Enabled = lCanChange

                    ' Paste is offered only when the clipboard holds "LibLocations" data and the
                    ' country can be changed.
                    cmnuPaste.Enabled = lCanChange AndAlso HaveDataForPaste()
                    ToolSet.GetTool("Paste").Enabled = lCanChange AndAlso HaveDataForPaste()

                    cmnuDelete.Enabled = lCanChange
                    ToolSet.GetTool("DeleteItem").Enabled = lCanChange

                    cmnuRename.Enabled = lCanChange
                    ToolSet.GetTool("RenameItem").Enabled = lCanChange

                    ToolSet.GetTool("ExportExcel").Enabled = True


                Case TypeOf .Tag Is Location

                    cmnuDelete.Enabled = lCanChange

                    cmnuCopy.Enabled = True
                    ToolSet.GetTool("Copy").Enabled = True

                    ToolSet.GetTool("DeleteItem").Enabled = lCanChange

                    ToolSet.GetTool("CopyClimateData").Enabled = lCanChange

                    ToolSet.GetTool("CreateWeatherFile").Enabled = True

                    ToolSet.GetTool("PrintPreview").Enabled = True
                    ToolSet.GetTool("ExportExcel").Enabled = True

                    ToolSet.GetTool("Cut").Enabled = lCanChange

            End Select

        End With

        RaiseEvent UpdateVisualisedToolset(ToolSet.Ribbon, False)

    End Sub

#End Region

#Region " Action "

    ''' <summary>
    ''' Returns False while saving or with no selection (Save needs none). Otherwise it returns True
    ''' for any command, known or not. Names are matched in lower case, so both ribbon keys and the
    ''' context menu item names (passed from cmnuMenu_Click) work.
    ''' </summary>
    Function Action(ByVal cmd As String, Optional ByVal arg As Object = Nothing) As Boolean Implements IReceivesActions.Action
        If MyTree.SelectedNode Is Nothing AndAlso cmd.ToLowerInvariant <> "save" Then Return False

        ' lChangeByCode is True only while SaveChanges runs.
        If lChangeByCode Then Return False

        Select Case cmd.ToLowerInvariant

            ' The new child's kind follows the selected node: a library gets a region, a region
            ' gets a country and a country gets a location; on a location node nothing is added.
            Case "newitem", cmnuNew.Name.ToLowerInvariant

                With MyTree.SelectedNode

                    Select Case True

                        Case TypeOf .Tag Is WeatherFiles.Libraries.WeatherFiles

                            Me.AddRegion()

                        Case TypeOf .Tag Is Models.Category

                            Me.AddCountry()

                        Case TypeOf .Tag Is Country

                            Me.AddLocation()

                    End Select
                End With

            Case "deleteitem", cmnuDelete.Name.ToLowerInvariant

                With MyTree.SelectedNode

                    Select Case True

                        Case TypeOf .Tag Is Models.Category

                            Me.DeleteRegion()

                        Case TypeOf .Tag Is Country

                            Me.DeleteCountry()

                        Case TypeOf .Tag Is Location

                            Me.DeleteLocation()

                    End Select
                End With

            Case "rename", "renameitem", cmnuRename.Name.ToLowerInvariant

                ' Label editing is switched on only for this edit, and the context-menu Delete
                ' shortcut is removed so the Delete key edits the label text instead of deleting
                ' the node; MyTree_AfterLabelEdit restores both.
                MyTree.LabelEdit = True
                cmnuDelete.ShortcutKeys = Keys.None
                MyTree.SelectedNode.BeginEdit()


            Case "copy", cmnuCopy.Name.ToLowerInvariant

                ClipboardCopy(False)

            Case "cut", cmnuCut.Name.ToLowerInvariant

                ClipboardCopy(True)

            Case "paste", cmnuPaste.Name.ToLowerInvariant

                ClipboardPaste()


            Case "copyclimatedata"

                Me.CopyClimateData()

            Case "createweatherfile"

                CreateWeatherFile()

            Case "columnautofit"

                Me.AutoSizeColumns()

            Case "exportexcel"

                Me.ExportToExcel()


            ' Print preview is handled by the detail panel for the shown location.
            Case "printpreview"

                Me._pnlLocation.Action(cmd.ToLowerInvariant, Nothing)

            Case "save"
                Me.SaveChanges()

        End Select

        Return True

    End Function

#End Region

#Region " Functions "

    ''' <summary>
    ''' Location nodes autosize the detail panel's columns; country nodes autosize this panel's
    ''' locations grid; other nodes do nothing.
    ''' </summary>
    Private Sub AutoSizeColumns()

        If Me.MyTree.SelectedNode Is Nothing Then Exit Sub

        With Me.MyTree.SelectedNode

            Select Case True

                Case TypeOf .Tag Is Location

                    Me._pnlLocation.Action("columnautofit", Nothing)

                Case TypeOf .Tag Is Country

                    Me.GridLocations.DisplayLayout.PerformAutoResizeColumns(False, Infragistics.Win.UltraWinGrid.PerformAutoSizeType.None, True)

            End Select
        End With

    End Sub
    ''' <summary>
    ''' Location nodes export through the detail panel, and country nodes export the locations grid.
    ''' </summary>
    Private Sub ExportToExcel()

        If Me.MyTree.SelectedNode Is Nothing Then Exit Sub

        With Me.MyTree.SelectedNode

            Select Case True

                Case TypeOf .Tag Is Location

                    Me._pnlLocation.Action("exportexcel", Nothing)

                Case TypeOf .Tag Is Country

                    ExportDBGridToExcel(GridLocations, "")


            End Select
        End With

    End Sub

#Region " Regions "

    ''' <summary>
    ''' Adds a region with Greek and English default names to the selected library. The Command's
    ''' node argument is the root's parent, which is Nothing, so its LoadMyTree callback would
    ''' rebuild the whole tree. The node is added by hand so it can be selected at once and put into
    ''' label editing through Action("Rename").
    ''' </summary>
    Private Sub AddRegion()
        If MyTree.SelectedNode Is Nothing Then Exit Sub

        If TypeOf (MyTree.SelectedNode.Tag) Is WeatherFiles.Libraries.WeatherFiles = False Then Exit Sub

        Dim [lib] As WeatherFiles.Libraries.WeatherFiles = CType(MyTree.SelectedNode.Tag, WeatherFiles.Libraries.WeatherFiles)

        ' And evaluates both sides, so the host is asked about CanEdit even for the user library.
        If [lib].Type = LibraryType.Repository And Not Me.CanEdit Then Exit Sub

        Dim NewCat As New Category
        NewCat.Name = "Νέα Ηπειρος"
        NewCat.Name_English = "New continent"

        Dim cmd As New Command(UndoableChange.AddToList(NewCat, [lib].Regions, Nothing, "", -1), "", AddressOf LoadMyTree, MyTree.SelectedNode.Parent)

        cmd.Execute(False)
        RaiseEvent DataChanged(cmd, Me)

        Dim imageKey As String = If([lib].Type = LibraryType.Repository, "WorldLocked", "World")

        Dim SubNode As TreeNode = MyTree.SelectedNode.Nodes.Add(NewCat.guid.ToString, SimpleLocalization.L(NewCat.Name_English, NewCat.Name), imageKey, imageKey)
        SubNode.Tag = NewCat

        MyTree.SelectedNode = SubNode
        Action("Rename")

    End Sub
    ''' <summary>
    ''' Refuses to delete a region that still has locations in any of its countries and shows how
    ''' many there are. Otherwise one Command removes each of its countries first and then the
    ''' region itself. For example, a region with two empty countries gives one Command with three
    ''' changes.
    ''' </summary>
    Private Sub DeleteRegion()

        If MyTree.SelectedNode Is Nothing Then Exit Sub

        If TypeOf (MyTree.SelectedNode.Tag) Is Models.Category = False Then Exit Sub

        Dim [lib] As WeatherFiles.Libraries.WeatherFiles = Me.GetNodeLibrary(MyTree.SelectedNode)

        If [lib].Type = LibraryType.Repository And Not Me.CanEdit Then Exit Sub

        Dim cat As Category = CType(MyTree.SelectedNode.Tag, Models.Category)

        Dim Countries = [lib].Countries(cat)

        Dim cities As List(Of Location) = Countries.SelectMany(Function(country) country.Locations, Function(country, location) location).ToList

        If cities.Count > 0 Then
            MsgBox(Me.Strings("Message_CannotDelete", MyTree.SelectedNode.Text, cities.Count.ToString), CType(MsgBoxStyle.Exclamation, MsgBoxStyle))
            Exit Sub
        End If

        Dim arChanges As New List(Of UndoableChange)

        ' The changes are only collected in this loop and run later by cmd.Execute, so nothing is
        ' removed while the countries are being enumerated.
        For Each cty As Country In [lib].Countries(cat)
            arChanges.Add(UndoableChange.RemoveFromList(cty, [lib].Countries, Nothing, "", -1))
        Next

        arChanges.Add(UndoableChange.RemoveFromList(cat, [lib].Regions, Nothing, "", -1))

        Dim cmd As New Command(arChanges, "", AddressOf LoadMyTree, MyTree.SelectedNode.Parent)

        cmd.Execute(False)
        RaiseEvent DataChanged(cmd, Me)

        ' The node is removed directly instead of rebuilding the tree, so the rest of the tree
        ' keeps its expanded state.
        MyTree.SelectedNode.Remove()

    End Sub

#End Region

#Region " Countries "

    ''' <summary>
    ''' Adds a country to the selected region's library with default Greek and English names, links
    ''' it to the region through its Region property, and adds its node with the generic flag before
    ''' putting it into label editing.
    ''' </summary>
    Private Sub AddCountry()
        If MyTree.SelectedNode Is Nothing Then Exit Sub

        If TypeOf (MyTree.SelectedNode.Tag) Is Models.Category = False Then Exit Sub

        Dim [lib] As WeatherFiles.Libraries.WeatherFiles = Me.GetNodeLibrary(MyTree.SelectedNode)

        If [lib].Type = LibraryType.Repository And Not Me.CanEdit Then Exit Sub

        Dim cat As Models.Category = CType(MyTree.SelectedNode.Tag, Models.Category)

        Dim NewCountry As New Country(Strings("Msg_NewCountry"))
        NewCountry.Name = "Νέα χώρα"
        NewCountry.NameEnglish = "New country"
        NewCountry.Region = cat

        Dim cmd As New Command(UndoableChange.AddToList(NewCountry, [lib].Countries, Nothing, "", -1), "", AddressOf LoadMyTree, MyTree.SelectedNode.Parent)

        cmd.Execute(False)
        RaiseEvent DataChanged(cmd, Me)


        Dim imageKey As String = "NewCountry"

        Dim SubNode As TreeNode = MyTree.SelectedNode.Nodes.Add(NewCountry.guid.ToString, SimpleLocalization.L(NewCountry.NameEnglish, NewCountry.Name), imageKey, imageKey)
        SubNode.Tag = NewCountry

        MyTree.SelectedNode = SubNode
        Action("Rename")

    End Sub

    ''' <summary>
    ''' A country that still holds locations is refused with a message giving the count; an empty
    ''' one is removed from the library's country list by an undo Command, and its node is removed.
    ''' </summary>
    Private Sub DeleteCountry()
        If MyTree.SelectedNode Is Nothing Then Exit Sub

        If TypeOf (MyTree.SelectedNode.Tag) Is Country = False Then Exit Sub

        Dim cat As Country = CType(MyTree.SelectedNode.Tag, Country)

        Dim [lib] As WeatherFiles.Libraries.WeatherFiles = Me.GetNodeLibrary(MyTree.SelectedNode)

        If [lib].Type = LibraryType.Repository And Not Me.CanEdit Then Exit Sub


        If cat.Locations.Count > 0 Then
            Microsoft.VisualBasic.MsgBox(Strings("Message_CannotDelete", MyTree.SelectedNode.Text, cat.Locations.Count.ToString),
                   CType(MsgBoxStyle.Exclamation, MsgBoxStyle))
            Exit Sub
        End If


        Dim cmd As New Command(UndoableChange.RemoveFromList(cat, [lib].Countries, Nothing, "", -1), "", AddressOf LoadMyTree, MyTree.SelectedNode.Parent)
        cmd.Execute(False)

        RaiseEvent DataChanged(cmd, Me)

        MyTree.SelectedNode.Remove()

    End Sub

#End Region

#Region " Locations "

    ''' <summary>
    ''' Adds a location with default names to the selected country and selects its node, which shows
    ''' the new location in the detail panel; unlike regions and countries it does not start label
    ''' editing.
    ''' </summary>
    Private Sub AddLocation()
        If MyTree.SelectedNode Is Nothing Then Exit Sub

        If TypeOf (MyTree.SelectedNode.Tag) Is Country = False Then Exit Sub

        Dim cat As Country = CType(MyTree.SelectedNode.Tag, Country)

        Dim [lib] As WeatherFiles.Libraries.WeatherFiles = Me.GetNodeLibrary(MyTree.SelectedNode)

        If [lib].Type = LibraryType.Repository And Not Me.CanEdit Then Exit Sub

        Dim NewCity As New Location(SimpleLocalization.L("New Location", "Νέα Τοποθεσία"))
        NewCity.ClimateZoneID = 2
        NewCity.Name = "Νέα Τοποθεσία"
        NewCity.NameEnglish = "New Location"
        NewCity.Location = "Νέα Νομός"
        NewCity.LocationEnglish = "New prefecture"

        Dim cmd As New Command(UndoableChange.AddToList(NewCity, cat.Locations, Nothing, "", -1), "", AddressOf LoadMyTree, MyTree.SelectedNode.Parent)

        cmd.Execute(False)
        RaiseEvent DataChanged(cmd, Me)

        Dim imageKey As String = If([lib].Type = LibraryType.Repository, "CityLocked", "City")

        Dim SubNode As TreeNode = MyTree.SelectedNode.Nodes.Add(NewCity.guid.ToString, SimpleLocalization.L(NewCity.NameEnglish, NewCity.Name), imageKey, imageKey)
        SubNode.Tag = NewCity

        MyTree.SelectedNode = SubNode

    End Sub
    ''' <summary>
    ''' _ActiveLocation is non-null only while a Location node is selected, so the selected node's
    ''' parent is the Country node cast below.
    ''' </summary>
    Private Sub DeleteLocation()

        If _ActiveLocation Is Nothing Then Exit Sub

        Dim [lib] As WeatherFiles.Libraries.WeatherFiles = Me.GetNodeLibrary(MyTree.SelectedNode)

        If [lib].Type = LibraryType.Repository And Not Me.CanEdit Then Exit Sub

        Dim theCountry As Country = CType(MyTree.SelectedNode.Parent.Tag, Country)

        Dim cmd As New Command(UndoableChange.RemoveFromList(_ActiveLocation, theCountry.Locations, Nothing, "", -1), "", AddressOf LoadMyTree, MyTree.SelectedNode.Parent)

        cmd.Execute(False)
        RaiseEvent DataChanged(cmd, Me)

        MyTree.SelectedNode.Remove()

    End Sub

#End Region

#End Region

#Region "Clipboard"

    ''' <summary>
    ''' True when the node belongs to the repository library and the host does not grant CanEdit.
    ''' </summary>
    Private Function NodeLocked(ByVal node As TreeNode) As Boolean
        With GetNodeLibrary(node)
            If .Type = LibraryType.Repository And Not Me.CanEdit Then
                Return True
            End If

            Return False
        End With

    End Function

    ''' <summary>
    ''' Needs a selected location. A cut on a locked node turns into a plain copy. The location is
    ''' written to the clipboard in both cases, and for a cut the removal runs afterwards as an undo
    ''' Command.
    ''' </summary>
    Private Sub ClipboardCopy(ByVal lcut As Boolean)

        If _ActiveLocation Is Nothing Then Exit Sub

        If lcut And NodeLocked(MyTree.SelectedNode) Then
            lcut = False
        End If

        Dim theCountry As Country = CType(MyTree.SelectedNode.Parent.Tag, Country)

        Dim arChanges As New List(Of UndoableChange)

        If TypeOf (MyTree.SelectedNode.Tag) Is Location Then

            If lcut And Not NodeLocked(MyTree.SelectedNode) Then arChanges.Add(UndoableChange.RemoveFromList(_ActiveLocation, theCountry.Locations, Nothing, "", -1))
        End If

        _clipSer.SendToClipboard("LibLocations", {_ActiveLocation})

        'Perform Cut
        If arChanges.Count > 0 Then
            ' For a cut the selection moves to the country, whose children are then rebuilt
            ' without the removed location.
            If TypeOf (MyTree.SelectedNode.Tag) Is Location Then MyTree.SelectedNode = MyTree.SelectedNode.Parent

            Dim cmd As New Command(arChanges, "CutLocation", AddressOf LoadMyTree, MyTree.SelectedNode)
            cmd.Execute(False)

            RaiseEvent DataChanged(cmd, Me)

            MyTree.BeginUpdate()
            MyTree.SelectedNode.Nodes.Clear()
            LoadMyTree(MyTree.SelectedNode)

            MyTree.EndUpdate()
        End If

        ' Refreshes the tool states, so Paste becomes available on country nodes once the
        ' clipboard holds the location.
        EnableDisableTools()

    End Sub

    ''' <summary>
    ''' Pastes only onto a country node of an editable library. Each location read from the
    ''' clipboard becomes an AddToList change in one "PasteLocation" Command; the country's children
    ''' are then rebuilt and the node tagged with the country is reselected.
    ''' </summary>
    Private Sub ClipboardPaste()

        If MyTree.SelectedNode Is Nothing Then Exit Sub
        If TypeOf (MyTree.SelectedNode.Tag) Is Country = False Then Exit Sub

        Dim theCountry As Country = CType(MyTree.SelectedNode.Tag, Country)

        If NodeLocked(MyTree.SelectedNode) Then Exit Sub

        Dim LibCities As IList(Of Location) = _clipSer.GetListFromClipboard(Of Location)("LibLocations")
        Dim [lib] As WeatherFiles.Libraries.WeatherFiles = Me.GetNodeLibrary(MyTree.SelectedNode)

        If LibCities IsNot Nothing Then
            Dim arChanges As New List(Of UndoableChange)

            For Each City As Location In LibCities
                arChanges.Add(UndoableChange.AddToList(City, theCountry.Locations, Nothing, "", -1))
            Next

            If arChanges.Count > 0 Then

                Dim curObj As Object = MyTree.SelectedNode.Tag
                If TypeOf (MyTree.SelectedNode.Tag) Is Location Then MyTree.SelectedNode = MyTree.SelectedNode.Parent
                Dim cmd As New Command(arChanges, "PasteLocation", AddressOf LoadMyTree, MyTree.SelectedNode)
                cmd.Execute(False)

                RaiseEvent DataChanged(cmd, Me)

                LoadMyTree(MyTree.SelectedNode)
                MyTree.SelectedNode = GetTreeNodeByTag(curObj, MyTree.Nodes)
            End If
        End If

    End Sub

#End Region

#Region " Weather Files "

    ''' <summary>
    ''' Runs on the selected location, since the ribbon enables CreateWeatherFile only for Location
    ''' nodes. After the file is created the panel's weather tree is refreshed and both libraries
    ''' are saved at once; DataChanged carries no Command, so the host gets no undo step.
    ''' </summary>
    Private Sub CreateWeatherFile()

        With _ActiveLocation

            .CreateWeatherFile(Application.Current.Language)
            _pnlLocation.LoadWeatherFileTree()
            Me.SaveChanges()

            RaiseEvent DataChanged(Nothing, Me)

        End With

    End Sub

#End Region

#Region " Copy climate Data  "

    ''' <summary>
    ''' Copies chosen climate data groups from a location picked in a dialog into the location shown
    ''' in the detail panel. For each group it asks before overwriting only when the target already
    ''' marks that group as defined, and a No skips just that group. The copies are direct property
    ''' sets rather than undo Commands.
    ''' </summary>
    Private Sub CopyClimateData()

        Dim [lib] As WeatherFiles.Libraries.WeatherFiles = Me.GetNodeLibrary(MyTree.SelectedNode)

        If [lib].Type = LibraryType.Repository AndAlso Not Me.CanEdit Then Exit Sub

        Dim frm As New frmSelectLibWeatherFiles(SelectMode.SelectDataToCopy, _Units)

        If frm.ShowDialog() = Windows.Forms.DialogResult.OK Then

            Dim Source As Location = frm.SelectedLocation
            Dim Target As Location = _pnlLocation.ActiveLocation

            ' Example: with summer and weather file chosen, and only summer already defined on the
            ' target, one question appears; answering No still copies the weather file.
            If frm.CopySummerDesignConditions Then

                Dim strMsg As String = Me.Strings("Message_DoYouWantToOvewriteDataOfCity", Me.Strings("Message_SummerDesignConditions"), MyTree.SelectedNode.Text, Source.Name)

                Dim lCanCopy As Boolean = True

                If Target.SummerDesignDefined Then
                    If Microsoft.VisualBasic.MsgBox(strMsg, CType(MsgBoxStyle.YesNo + MsgBoxStyle.Question, MsgBoxStyle), Me.Strings("Message_CopyClimateData")) = MsgBoxResult.No Then
                        lCanCopy = False
                    End If
                End If

                If lCanCopy Then

                    Target.SummerDesignDefined = True

                    Target.SummerDesignDailyRange = Source.SummerDesignDailyRange
                    Target.SummerDesign1_PERCENT_Tdb = Source.SummerDesign1_PERCENT_Tdb
                    Target.SummerDesign1_PERCENT_MCwb_MT = Source.SummerDesign1_PERCENT_MCwb_MT
                    Target.SummerDesign1_PERCENT_MCwb_SD = Source.SummerDesign1_PERCENT_MCwb_SD
                    Target.SummerDesign1_PERCENT_Twb = Source.SummerDesign1_PERCENT_Twb
                    Target.SummerDesign1_PERCENT_MCdb_MT = Source.SummerDesign1_PERCENT_MCdb_MT
                    Target.SummerDesign1_PERCENT_MCdb_SD = Source.SummerDesign1_PERCENT_MCdb_SD
                    Target.SummerDesign2_PERCENT_Tdb = Source.SummerDesign2_PERCENT_Tdb
                    Target.SummerDesign2_PERCENT_Twb = Source.SummerDesign2_PERCENT_Twb
                    Target.SummerDesign5_PERCENT_Tdb = Source.SummerDesign5_PERCENT_Tdb
                    Target.SummerDesign5_PERCENT_Twb = Source.SummerDesign5_PERCENT_Twb

                End If

            End If

            If frm.CopyWinterDesignConditions Then

                Dim strMsg As String = Me.Strings("Message_DoYouWantToOvewriteDataOfCity", Me.Strings("Message_WinterDesignConditions"), MyTree.SelectedNode.Text, Source.Name)

                Dim lCanCopy As Boolean = True

                If Target.WinterDesignDefined Then
                    If Microsoft.VisualBasic.MsgBox(strMsg, CType(MsgBoxStyle.YesNo + MsgBoxStyle.Question, MsgBoxStyle), Me.Strings("Message_CopyClimateData")) = MsgBoxResult.No Then
                        lCanCopy = False
                    End If
                End If

                If lCanCopy Then

                    Target.WinterDesignDefined = True

                    Target.WinterDesignDailyRange = Source.WinterDesignDailyRange
                    Target.WinterDesign1_PERCENT_Tdb = Source.WinterDesign1_PERCENT_Tdb
                    Target.WinterDesign1_PERCENT_MCwb_MT = Source.WinterDesign1_PERCENT_MCwb_MT
                    Target.WinterDesign1_PERCENT_MCwb_SD = Source.WinterDesign1_PERCENT_MCwb_SD
                    Target.WinterDesign1_PERCENT_Twb = Source.WinterDesign1_PERCENT_Twb
                    Target.WinterDesign1_PERCENT_MCdb_MT = Source.WinterDesign1_PERCENT_MCdb_MT
                    Target.WinterDesign1_PERCENT_MCdb_SD = Source.WinterDesign1_PERCENT_MCdb_SD
                    Target.WinterDesign2_PERCENT_Tdb = Source.WinterDesign2_PERCENT_Tdb
                    Target.WinterDesign2_PERCENT_Twb = Source.WinterDesign2_PERCENT_Twb
                    Target.WinterDesign5_PERCENT_Tdb = Source.WinterDesign5_PERCENT_Tdb
                    Target.WinterDesign5_PERCENT_Twb = Source.WinterDesign5_PERCENT_Twb

                End If

            End If

            If frm.CopyMeanMonthlyTemperatures Then

                Dim strMsg As String = Me.Strings("Message_DoYouWantToOvewriteDataOfCity", Me.Strings("Message_MeanMonthTemperatures"), MyTree.SelectedNode.Text, Source.Name)

                Dim lCanCopy As Boolean = True

                If Target.MonthMeanTemperaturesDefined Then
                    If Microsoft.VisualBasic.MsgBox(strMsg, CType(MsgBoxStyle.YesNo + MsgBoxStyle.Question, MsgBoxStyle), Me.Strings("Message_CopyClimateData")) = MsgBoxResult.No Then
                        lCanCopy = False
                    End If
                End If

                If lCanCopy Then

                    ' Months 1 to 12 are copied only where both locations return a Radiation for
                    ' the month; the defined flag below is set either way.
                    For I As Integer = 1 To 12
                        Dim SourceRadiation As Radiation = Source.RadiationOfMonth(I)
                        Dim TargetRadiation As Radiation = Target.RadiationOfMonth(I)

                        If SourceRadiation IsNot Nothing AndAlso TargetRadiation IsNot Nothing Then
                            TargetRadiation.Thita_e = SourceRadiation.Thita_e

                            TargetRadiation.Thita_e_day = SourceRadiation.Thita_e_day
                            TargetRadiation.X_e = SourceRadiation.X_e
                            TargetRadiation.K_t = SourceRadiation.K_t
                            TargetRadiation.H_D = SourceRadiation.H_D
                        End If
                    Next

                    Target.MonthMeanTemperaturesDefined = True

                End If

            End If

            If frm.CopyMeanMonthlyRadiations Then

                Dim strMsg As String = Me.Strings("Message_DoYouWantToOvewriteDataOfCity", Me.Strings("Message_MeanMonthRadiations"), MyTree.SelectedNode.Text, Source.Name)

                Dim lCanCopy As Boolean = True

                If Target.MonthlyRadiationDefined Then
                    If Microsoft.VisualBasic.MsgBox(strMsg, CType(MsgBoxStyle.YesNo + MsgBoxStyle.Question, MsgBoxStyle), Me.Strings("Message_CopyClimateData")) = MsgBoxResult.No Then
                        lCanCopy = False
                    End If
                End If

                If lCanCopy Then
                    ' Copies the same temperature fields as the mean-temperature branch plus the
                    ' horizontal and per-orientation values at 90 and 45 degrees.
                    For I As Integer = 1 To 12

                        Dim SourceRadiation As Radiation = Source.RadiationOfMonth(I)
                        Dim TargetRadiation As Radiation = Target.RadiationOfMonth(I)

                        If SourceRadiation IsNot Nothing AndAlso TargetRadiation IsNot Nothing Then
                            TargetRadiation.Thita_e = SourceRadiation.Thita_e
                            TargetRadiation.Thita_e_day = SourceRadiation.Thita_e_day
                            TargetRadiation.X_e = SourceRadiation.X_e
                            TargetRadiation.K_t = SourceRadiation.K_t
                            TargetRadiation.H_D = SourceRadiation.H_D
                            TargetRadiation.I_HOR = SourceRadiation.I_HOR
                            TargetRadiation.I_N_90 = SourceRadiation.I_N_90
                            TargetRadiation.I_NE_90 = SourceRadiation.I_NE_90
                            TargetRadiation.I_E_90 = SourceRadiation.I_E_90
                            TargetRadiation.I_SE_90 = SourceRadiation.I_SE_90
                            TargetRadiation.I_S_90 = SourceRadiation.I_S_90
                            TargetRadiation.I_SW_90 = SourceRadiation.I_SW_90
                            TargetRadiation.I_W_90 = SourceRadiation.I_W_90
                            TargetRadiation.I_NW_90 = SourceRadiation.I_NW_90
                            TargetRadiation.I_N_45 = SourceRadiation.I_N_45
                            TargetRadiation.I_NE_45 = SourceRadiation.I_NE_45
                            TargetRadiation.I_E_45 = SourceRadiation.I_E_45
                            TargetRadiation.I_SE_45 = SourceRadiation.I_SE_45
                            TargetRadiation.I_S_45 = SourceRadiation.I_S_45
                            TargetRadiation.I_SW_45 = SourceRadiation.I_SW_45
                            TargetRadiation.I_W_45 = SourceRadiation.I_W_45
                            TargetRadiation.I_NW_45 = SourceRadiation.I_NW_45
                        End If

                    Next

                    Target.MonthlyRadiationDefined = True
                End If

            End If

            If frm.CopyWeatherFile Then

                Dim strMsg As String = Me.Strings("Message_DoYouWantToOvewriteDataOfCity", Me.Strings("Message_WeatherFile"), MyTree.SelectedNode.Text, Source.Name)

                Dim lCanCopy As Boolean = True

                If Target.WeatherFileDefined Then
                    If Microsoft.VisualBasic.MsgBox(strMsg, CType(MsgBoxStyle.YesNo + MsgBoxStyle.Question, MsgBoxStyle), Me.Strings("Message_CopyClimateData")) = MsgBoxResult.No Then
                        lCanCopy = False
                    End If
                End If

                If lCanCopy Then
                    ' The target list is emptied first and then refilled with CopyUtil.GetCopy of
                    ' each source entry, so the result has the same count as the source.
                    Target.MonthlyWeather.Clear()

                    For Each Weath As Weather In Source.MonthlyWeather
                        Target.MonthlyWeather.Add(CopyUtil.GetCopy(Weath))
                    Next

                    Target.WeatherFileDefined = True
                End If

            End If

            ' Refreshes the panel controls once, after all chosen groups have been applied.
            _pnlLocation.UpdateControls()

            RaiseEvent DataChanged(Nothing, Me)

        End If

    End Sub

#End Region

#Region " Saving "

    ''' <summary>
    ''' True only while SaveChanges runs; Action returns False during that time.
    ''' </summary>
    Dim lChangeByCode As Boolean

    ''' <summary>
    ''' The user library is saved first, and the repository only when the host grants CanEdit. If
    ''' the user save throws, the repository save is skipped and the message is shown, but the flag
    ''' and the wait cursor are reset in both cases.
    ''' </summary>
    Public Sub SaveChanges()

        Me.UseWaitCursor = True

        lChangeByCode = True

        Try
            LibUser.Save()
            If CanEdit Then LibVelmemex.Save()
        Catch ex As Exception
            MsgBox(ex.Message, CType(MsgBoxStyle.Critical, MsgBoxStyle), Me.Text)
        End Try

        lChangeByCode = False
        Me.UseWaitCursor = False

    End Sub

#End Region

#Region " Clipboard "

    ''' <summary>
    ''' Checks for the same "LibLocations" format that ClipboardCopy writes.
    ''' </summary>
    Private Function HaveDataForPaste() As Boolean
        Return WindowsForms.Util.ClipboardContainsData("LibLocations")
    End Function

#End Region

#Region " MyTree "

    ''' <summary>
    ''' Selects the clicked node on any mouse button, so a right-click makes the context menu act on
    ''' the node under the cursor.
    ''' </summary>
    Private Sub MyTree_NodeMouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles MyTree.NodeMouseClick
        MyTree.SelectedNode = e.Node
    End Sub

    ''' <summary>
    ''' Clears _ActiveLocation first, then shows the view for the node type. Library and region
    ''' nodes list all their locations in the grid, country nodes bind the country and its location
    ''' list, and location nodes load the detail panel. It finishes by recomputing the tool states.
    ''' </summary>
    Private Sub MyTree_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles MyTree.AfterSelect

        _ActiveLocation = Nothing

        Select Case True

            Case TypeOf e.Node.Tag Is WeatherFiles.Libraries.WeatherFiles
                Me.groupFlagImg.Visible = False
                Dim [Lib] As WeatherFiles.Libraries.WeatherFiles = CType(e.Node.Tag, WeatherFiles.Libraries.WeatherFiles)

                ' Flattens the countries' location lists into one new list; for example, countries
                ' with 2 and 3 locations give 5 rows.
                Dim cities As List(Of Location) = [Lib].Countries.SelectMany(Function(country) country.Locations, Function(country, location) location).ToList()

                _XGridLocations.Datasource = cities

                GridLocations.Text = e.Node.Text

                GridLocations.BringToFront()


            Case TypeOf e.Node.Tag Is Models.Category

                Me.groupFlagImg.Visible = False

                Dim [lib] As WeatherFiles.Libraries.WeatherFiles = Me.GetNodeLibrary(e.Node)


                Dim cat As Models.Category = CType(e.Node.Tag, Models.Category)

                Dim Countries = [lib].Countries(cat)

                Dim cities As List(Of Location) = Countries.SelectMany(Function(country) country.Locations, Function(country, location) location).ToList

                _XGridLocations.Datasource = cities
                GridLocations.Text = e.Node.Text

                GridLocations.BringToFront()

            Case TypeOf e.Node.Tag Is Country
                Me.groupFlagImg.Visible = True

                Dim [lib] As WeatherFiles.Libraries.WeatherFiles = Me.GetNodeLibrary(e.Node)
                Locked = [lib].Type = LibraryType.Repository AndAlso Not Me.CanEdit

                Dim cat As Country = CType(e.Node.Tag, Country)

                ' Binds the panel's controls, including the flag group, to the selected country.
                Me._Controls.SetDatasource(cat, "Country")

                ' Here the grid is bound to the country's own location list rather than to a
                ' flattened copy.
                Me._XGridLocations.Datasource = cat.Locations
                GridLocations.Text = e.Node.Text

                GridLocations.BringToFront()

            Case TypeOf e.Node.Tag Is Location
                _ActiveLocation = CType(e.Node.Tag, Location)
                Me.groupFlagImg.Visible = False

                Dim [lib] As WeatherFiles.Libraries.WeatherFiles = Me.GetNodeLibrary(e.Node)
                Dim cty As Location = CType(e.Node.Tag, Location)

                ' The detail panel is locked for every repository location without asking CanEdit.
                Me._pnlLocation.Locked = [lib].Type = LibraryType.Repository

                Me._pnlLocation.ActiveLocation = cty

                Me._pnlLocation.LoadWeatherFileTree()

                Me._pnlLocation.UpdateControls()

                Me._pnlLocation.BringToFront()

        End Select

        EnableDisableTools()

    End Sub

    ''' <summary>
    ''' A Nothing label means the edit ended without a change, and a blank label is cancelled.
    ''' Otherwise the new text is written through an undo Command to the name property shown in the
    ''' current UI language. Both the old name and the property follow that language, so undo
    ''' restores the same field.
    ''' </summary>
    Private Sub MyTree_AfterLabelEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.NodeLabelEditEventArgs) Handles MyTree.AfterLabelEdit


        If e.Label Is Nothing = False Then

            Dim newLabel As String = e.Label.Trim

            If newLabel = "" Then
                e.CancelEdit = True
            Else

                ' The property written depends on the UI language: NameEnglish in English (a
                ' region's Name_English), Name otherwise.
                Dim property_Name As String = SimpleLocalization.L("NameEnglish", "Name")

                Dim OldName As String = Nothing

                Select Case True

                    ' Categories spell the English property Name_English, unlike countries and
                    ' locations, so the property name is overridden here.
                    Case TypeOf e.Node.Tag Is Models.Category
                        Dim theCategory As Models.Category = CType(e.Node.Tag, Models.Category)
                        OldName = SimpleLocalization.L(theCategory.Name_English, theCategory.Name)
                        property_Name = SimpleLocalization.L("Name_English", "Name")

                    Case TypeOf e.Node.Tag Is Country
                        Dim theCountry As Country = CType(e.Node.Tag, Country)
                        OldName = SimpleLocalization.L(theCountry.NameEnglish, theCountry.Name)

                    Case TypeOf e.Node.Tag Is Location
                        Dim theLocation As Location = CType(e.Node.Tag, Location)
                        OldName = SimpleLocalization.L(theLocation.NameEnglish, theLocation.Name)

                End Select

                ' Library root nodes leave OldName as Nothing, so no Command is recorded for them.
                If OldName IsNot Nothing Then

                    Dim cmd As New Command(New UndoableChange(e.Node.Tag, property_Name, newLabel, OldName, Nothing, ""), Me.Strings("Msg_Renamed", OldName, newLabel), AddressOf LoadMyTree, MyTree.SelectedNode.Parent)
                    cmd.ActiveNode = e.Node

                    cmd.Execute(False)
                    RaiseEvent DataChanged(cmd, Me)
                End If

            End If

        End If

        ' Restores the state that the rename action changed, so the Delete shortcut works again
        ' after editing.
        MyTree.LabelEdit = False
        cmnuDelete.ShortcutKeys = Keys.Delete

    End Sub

#End Region

#Region " Grids "

#Region " Initialisation "

    ''' <summary>
    ''' Numbers each row selector with its row index and gives column headers two lines.
    ''' </summary>
    Private Sub InitiateGridLocations(ByVal layout As Infragistics.Win.UltraWinGrid.UltraGridLayout)


        layout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.True
        layout.Override.RowSelectorNumberStyle = Infragistics.Win.UltraWinGrid.RowSelectorNumberStyle.RowIndex

        layout.Bands(0).ColHeaderLines = 2

    End Sub

#End Region


    ''' <summary>
    ''' Jumps to the tree node of the double-clicked location by looking it up by its guid Name;
    ''' header and group rows are ignored.
    ''' </summary>
    Private Sub GridLocations_DoubleClickRow(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.DoubleClickRowEventArgs) Handles GridLocations.DoubleClickRow

        If e.Row.IsDataRow Then

            Dim City As Location = CType(e.Row.ListObject, Location)

            Dim tn As TreeNode = VelmeMex.WindowsForms.Treeview.GetTreeNodeByName(City.guid.ToString, MyTree.Nodes)

            If tn IsNot Nothing Then
                MyTree.SelectedNode = tn
            End If

        End If

    End Sub

#End Region

#Region " DataChanged "
    ''' <summary>
    ''' Relays panel edits to the host after tagging them with the selected node, and ignores edits
    ''' without a Command. When the first change edits the name shown in the current language
    ''' ("name" in Greek, the English names in English), the matching tree label is updated. That is
    ''' the selected node for a location, its parent for a country and its grandparent for a region.
    ''' </summary>
    Private Sub _pnlLocation_DataChanged(ByVal cmd As Undo.Command, ByVal sender As Object) Handles _pnlLocation.DataChanged

        If cmd Is Nothing Then Exit Sub

        cmd.ActiveNode = Me.MyTree.SelectedNode

        Select Case cmd.Changes(0).PropertyName.ToLowerInvariant

            Case "name"

                If Application.Current.Language.ToLowerInvariant = "greek" Then
                    Select Case True

                        Case TypeOf cmd.Changes(0).DataObject Is Location
                            MyTree.SelectedNode.Text = cmd.Changes(0).NewValue.ToString

                        Case TypeOf cmd.Changes(0).DataObject Is Country
                            MyTree.SelectedNode.Parent.Text = cmd.Changes(0).NewValue.ToString

                        Case TypeOf cmd.Changes(0).DataObject Is Models.Category
                            MyTree.SelectedNode.Parent.Parent.Text = cmd.Changes(0).NewValue.ToString

                    End Select
                End If

            Case "nameenglish", "locationenglish", "name_english"

                If Application.Current.Language.ToLowerInvariant = "english" Then

                    If TypeOf cmd.Changes(0).DataObject Is Location Then
                        MyTree.SelectedNode.Text = cmd.Changes(0).NewValue.ToString
                    ElseIf TypeOf cmd.Changes(0).DataObject Is Country Then
                        MyTree.SelectedNode.Parent.Text = cmd.Changes(0).NewValue.ToString
                    ElseIf TypeOf cmd.Changes(0).DataObject Is Category Then
                        MyTree.SelectedNode.Parent.Parent.Text = cmd.Changes(0).NewValue.ToString

                    End If
                End If

        End Select

        RaiseEvent DataChanged(cmd, sender)

    End Sub
#End Region

#Region " Key handlers "

    Public Sub ProcessKeyStroke(ByVal lAlt As Boolean, ByVal lCtrl As Boolean, ByVal lShift As Boolean, ByVal KeyCode As System.Windows.Forms.Keys) Implements VelmeMex.WindowsForms.IReceivesActions.ProcessKeyStroke
    End Sub

    Private Sub cmnuMenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmnuDelete.Click, cmnuNew.Click, cmnuRename.Click, cmnuCopy.Click, cmnuCut.Click, cmnuPaste.Click
        ' Passes the menu item's Name, which Action matches against the lower-cased cmnu item
        ' names.
        Action(CType(sender, ToolStripMenuItem).Name)
    End Sub

#End Region

#Region " Flag Image "
    ''' <summary>
    ''' Loads an image for the selected country, records the IconBitmap change as an undo Command
    ''' tied to picCountryIcon, and shows the image.
    ''' </summary>
    Private Sub btnSelectFlagImg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectFlagImg.Click

        If MyTree.SelectedNode Is Nothing Then Exit Sub

        If TypeOf (MyTree.SelectedNode.Tag) Is Country = False Then Exit Sub

        Dim activeCountry As Country = CType(MyTree.SelectedNode.Tag, Country)


        Dim diag As New OpenFileDialog
        diag.Filter = "Images|*.bmp;*.png;*.gif;*.jpg;*.jpeg"
        ' And evaluates both sides, so the file-exists test also runs after a cancelled dialog.
        If diag.ShowDialog <> Windows.Forms.DialogResult.Cancel And IO.File.Exists(diag.FileName) Then

            Dim img As System.Drawing.Image = Imaging.Utils.GetImage(diag.FileName)

            Dim Cmd As Command = New Command(New UndoableChange(activeCountry, "IconBitmap", img, activeCountry.IconBitmap, CType(Me._Controls.GetControl(Me.picCountryIcon), IControl), ""), "", AddressOf LoadMyTree, MyTree.SelectedNode.Parent)
            Cmd.Execute(False)

            RaiseEvent DataChanged(Cmd, sender)

            Me.picCountryIcon.Image = img

            Dim imageKey As String = "icon_" & activeCountry.Name

            ' The image list is changed only when no entry exists under the key yet. The region
            ' node is then rebuilt so the country node picks up the new key, and since the rebuild
            ' replaced the node, the country is reselected by its guid Name.
            If MyTree.ImageList.Images.ContainsKey(imageKey) = False AndAlso activeCountry.IconBitmap IsNot Nothing Then
                MyTree.ImageList.Images.RemoveByKey(imageKey)
                MyTree.ImageList.Images.Add(imageKey, activeCountry.IconBitmap)

                Dim nd = MyTree.SelectedNode

                LoadMyTree(MyTree.SelectedNode.Parent)

                Dim tns = MyTree.Nodes.Find(nd.Name, True)

                MyTree.SelectedNode = tns(0)

            End If

        End If

    End Sub
#End Region

    ''' <summary>
    ''' Answers requests from the detail panel. "GetLibrary" returns the selected node's library
    ''' through the ByRef arg, "ReloadTree" rebuilds the selected node's children between
    ''' BeginUpdate and EndUpdate and then selects the first root, and any other name goes up to the
    ''' host unchanged. The case labels are lower-cased too, so matching ignores letter case.
    ''' </summary>
    Private Sub _pnlLocation_GenericEvent(ByVal sender As Object, ByVal name As String, ByRef arg As Object) Handles _pnlLocation.GenericEvent

        Select Case name.ToLowerInvariant

            Case "GetLibrary".ToLowerInvariant

                Dim [lib] As WeatherFiles.Libraries.WeatherFiles = Me.GetNodeLibrary(MyTree.SelectedNode)

                arg = [lib]

            Case "ReloadTree".ToLowerInvariant

                Me.MyTree.BeginUpdate()

                MyTree.SelectedNode.Nodes.Clear()
                LoadMyTree(Me.MyTree.SelectedNode)

                Me.MyTree.EndUpdate()

                MyTree.SelectedNode = Me.MyTree.Nodes(0)

            Case Else
                RaiseEvent GenericEvent(sender, name, arg)

        End Select


    End Sub

End Class
End Namespace
