' Builds and refreshes a user control for browsing product libraries. It hosts a searchable tree,
' a table grid, a favorites grid, a property grid, a URL list and a VectorDraw 3D preview. The
' constructor creates and wires the child controls, then calls Reload. Reload asks the container
' for units through GenericEvent, loads the libraries, localizes, rebuilds the tree and restores
' the previous selection by node name. Setting CurrentModel sets _currentTable, and UpdateControls
' binds that table to the grids and the URL list, applies locking, and switches the active model
' main panel. _units is shared by Localize, library loading and the specific panels, so Reload
' must set it before they run.
Imports VelmeMex
Imports VelmeMex.Extensions
Imports VelmeMex.Serialization
Imports VelmeMex.Applications
Imports VelmeMex.Localization
Imports VelmeMex.Libraries
Imports VelmeMex.Models
Imports VelmeMex.Units
Imports VelmeMex.DataTypes
Imports VelmeMex.FileSystem
Imports VelmeMex.Imaging
Imports VelmeMex.Undo
Imports VelmeMex.WindowsForms
Imports VelmeMex.WindowsForms.Toolsets
Imports VelmeMex.WindowsForms.XControls
Imports VelmeMex.WindowsForms.PropertiesGrid
Imports VelmeMex.WindowsForms.XPropertiesGroup
Imports VelmeMex.Serialization.WindowsForms
Imports VelmeMex.WindowsForms.Infragistics.Grids
Imports VelmeMex.TSystem.ComponentModel
Imports VelmeMex.WindowsForms.TreeView
Imports VelmeMex.WindowsForms.Infragistics
Imports VelmeMex.DataTypes.ApplicationType.GlobalApplication
Imports VectorDraw.Professional.Control
Imports VectorDraw.Professional.vdCollections
Imports VectorDraw.Professional.vdSelection
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Serialize


Namespace UI
Partial Public Class pnlLibProducts
    Inherits UserControl
    Implements IDataChanger, WindowsForms.ILocalizable, IHasHelp, IReceivesActions, Toolsets.IHasToolSet, IRaisesGenericEvent, IPanelWithVdraw, IProductsContainer

#Region "Control variables"

    Public WithEvents MyTree As New WindowsForms.SearchableTreeView(False, "<Search>", "<No results found.>")

#End Region ' Control variables

#Region " Declarations private variables "

    Private WithEvents MyToolset As Toolsets.Toolset
    Private WithEvents _xControls As XControlList
    Private WithEvents _xPropGrid As XPropertyGrid
    Private WithEvents _xTables As WindowsForms.XGrid 'grid shown in left hand side
    Private WithEvents _xurls As Applications.WindowsForms.UrlList
    Private WithEvents _navigator As ToolbarObjectNavigator

    Private _productCategories As Categories()

    ''' <summary>
    ''' Normal is the default mode. Only in Normal mode does becoming visible trigger Reload, while
    ''' SelectTable mode makes every Reload load the libraries again.
    ''' </summary>
    Private _PanelMode As Mode = Mode.Normal
    Private _currentTables As New ExtendedList(Of ModelTable)
    ''' <summary>
    ''' Set only at the end of LoadAllLibraries. When PreloadLibraries is False it stays False, so
    ''' each Reload calls LoadAllLibraries again and it returns at once.
    ''' </summary>
    Private _librariesLoaded As Boolean = False
    Private _clipSer As New ClipboardSerializer(Nothing)
    Private _MouseDownPoint As New System.Drawing.Point

#End Region

#Region "TREE STUFF"


#End Region 'TREE STUFF

#Region " Properties "

    Public Property PanelMode() As Mode
        Get
            Return _PanelMode
        End Get
        Set(ByVal Value As Mode)
            _PanelMode = Value
        End Set
    End Property
    ''' <summary>
    ''' Returns Nothing unless a node is selected and its Tag holds a ModelTable, so library and
    ''' category nodes give Nothing.
    ''' </summary>
    Public ReadOnly Property ActiveTable As ModelTable
        Get
            If MyTree.SelectedNode Is Nothing Then Return Nothing
            If TypeOf (MyTree.SelectedNode.Tag) Is ModelTable Then
                Return CType(MyTree.SelectedNode.Tag, ModelTable)
            End If
            Return Nothing
        End Get
    End Property
    Public ReadOnly Property ActiveLibType As LibraryType
        Get
            ' With no selection this returns Nothing; otherwise the library type is worked out
            ' from the node by GetNodeLibType.
            If MyTree.SelectedNode Is Nothing Then Return Nothing
            Return GetNodeLibType(MyTree.SelectedNode)
        End Get
    End Property
    ''' <summary>
    ''' Default property, so Me("key", args) gives the localized string merged with args. It returns
    ''' an empty string while _xControls does not exist yet, which is before it is created in the
    ''' constructor.
    ''' </summary>
    Default Friend ReadOnly Property _Strings(ByVal p1 As String, ParamArray param As String()) As String
        Get
            If _xControls Is Nothing Then
                Return ""
            Else
                Return _xControls.GetMergedString(p1, param)
            End If
        End Get
    End Property

    Public ReadOnly Property HelpTopic As String Implements IHasHelp.HelpTopic
        Get
            ' Falls back to the generic topic. Category nodes have names starting with "C:" and
            ' map their node ID to a Categories value; other nodes use the category of the
            ' products library that owns them.
            Dim hlpTopic As String = "Libraries/products"
            If Not MyTree.SelectedNode Is Nothing Then
                If MyTree.SelectedNode.Name.StartsWith("C:") Then
                    Dim Id As Integer = WindowsForms.Treeview.GetNodeID(MyTree.SelectedNode)
                    ' An ID of zero or less keeps the generic topic.
                    If Id > 0 Then hlpTopic = Contribute.Manager.Instance.HelpTopic(CType(Id, Categories))
                Else
                    Dim [lib] As ProductsLibrary = GetNodeLibrary(MyTree.SelectedNode, Libraries.LibraryType.ProductsLibary)
                    If Not [lib] Is Nothing Then
                        hlpTopic = Contribute.Manager.Instance.HelpTopic([lib].Category)
                        ' The specific panel's topic is appended directly to the category topic,
                        ' with no separator.
                        If Not CurrentSpecificPanel Is Nothing AndAlso TypeOf CurrentSpecificPanel Is IHasHelp Then
                            hlpTopic &= CType(CurrentSpecificPanel, IHasHelp).HelpTopic
                        End If
                    End If
                End If
            End If
            Return hlpTopic
        End Get
    End Property

    Public ReadOnly Property ActiveURL As Url
        Get
            Return _xurls.ActiveURL
        End Get
    End Property

    Public Property CurrentModel() As Model
        Get
            ' The model always comes from the active main panel, so this is Nothing until
            ' UpdateModelMainPanel has chosen one.
            If ActiveModelMainPanel Is Nothing Then Return Nothing
            Return ActiveModelMainPanel.ActiveModel
        End Get
        Set(ByVal value As Model)
            ' A non-null model first becomes the current table's source and refreshes the
            ' controls. UpdateControls may switch ActiveModelMainPanel, so the value is then
            ' handed to the panel for the new table. Nothing skips the refresh but is still passed
            ' to the panel.
            If Not value Is Nothing Then
                _currentTable = value.Table
                UpdateControls()
            End If
            If Not ActiveModelMainPanel Is Nothing Then ActiveModelMainPanel.ActiveModel = value
        End Set
    End Property

    Public ReadOnly Property ResxFiles As List(Of String) Implements WindowsForms.ILocalizable.ResxFiles
        Get
            ' The resource files are looked up by this control's Name.
            Return ResourceFiles.GetResxFiles(Me.Name)
        End Get
    End Property

#End Region

    Private Sub SetIcons()
        ' Images are loaded by paths relative to the image store that Utils.GetImage reads from.
        Me.cmnuNewManufacturer.Image = Utils.GetImage("Common\folder_16.png")
        Me.cmnuNew.Image = Utils.GetImage("Common\16_document.png")
        Me.cmnuAddToFavorites.Image = Utils.GetImage("Common\favorite_16x16.png")
        Me.cmnuRemoveFavorite.Image = Utils.GetImage("Common\favorite_remove_16x16.png")
        Me.cmnuCut.Image = Utils.GetImage("Common\Cut_red.png")
        Me.cmnuCopy.Image = Utils.GetImage("Common\copy_edit_co.png")
        Me.cmnuPaste.Image = Utils.GetImage("Common\paste.png")
        Me.cmnuDelete.Image = Utils.GetImage("Common\DeleteRed_16x16.png")
        Me.cmnuRename.Image = Utils.GetImage("Common\rename2.png")
        Me.cmnuPrint.Image = Utils.GetImage("Common\print-vista.png")
        Me.cmnuPreview.Image = Utils.GetImage("Common\PREVIEW.png")
        Me.cmnuExportFamily.Image = Utils.GetImage("Common\export_xml_16.png")
        Me.tabModels.Tab.Appearance.Image = Utils.GetImage("Common\table.png")
        Me.tabDrawings.Tab.Appearance.Image = Utils.GetImage("Common\block_16.png")
        Me.tabUrls.Tab.Appearance.Image = Utils.GetImage("Common\Globe1_16x16.png")
    End Sub

#Region " Methods "

    ''' <summary>
    ''' The order matters. _xControls must exist before the XGrids, which take its Translations, and
    ''' before the Me("...") caption lookups. Reload runs last because Localize needs both grids and
    ''' _xControls.
    ''' </summary>
    Public Sub New(ByVal ProductCategories As Categories(), Optional ByVal edition As String = "")
        InitializeComponent()
        _Edition = edition
        WindowsForms.Fonts.SetFont(Me, True)
        _navigator = New ToolbarObjectNavigator(tabModels)

        _xurls = New Applications.WindowsForms.UrlList(Application.Current.Language, False, False, Nothing)
        tabUrls.Controls.Add(_xurls)
        _xurls.Dock = DockStyle.Fill

        ' Mouse and drag handlers are attached to the inner Tree control rather than to the
        ' searchable wrapper.
        MyTree = New WindowsForms.SearchableTreeView(False, "<Search>", "<No results found.>")
        splitTree.Panel1.Controls.Add(MyTree)
        MyTree.Dock = DockStyle.Fill
        MyTree.ContextMenuStrip = Me.cmnuMyTree
        MyTree.Tree.AllowDrop = True
        AddHandler MyTree.Tree.MouseDown, AddressOf MyTree_MouseDown
        AddHandler MyTree.Tree.MouseMove, AddressOf MyTree_MouseMove
        AddHandler MyTree.Tree.MouseUp, AddressOf MyTree_MouseUp
        AddHandler MyTree.Tree.DragOver, AddressOf MyTree_DragOver
        AddHandler MyTree.Tree.DragDrop, AddressOf MyTree_DragDrop

        _xControls = New XControlList(Me, Name, Application.Current.Language, False)
        _xControls.Localize()

        _xPropGrid = New XPropertyGrid(Application.Current.Language, Nothing, True, True)
        splitTableData.Panel2.Controls.Add(_xPropGrid.Control)
        _xPropGrid.Control.Dock = DockStyle.Fill

        _visibleCategories = ProductCategories

        SetIcons()

        ' The table grid starts read-only with the double-click handler attached. UpdateControls
        ' later detaches or re-attaches the handler according to Locked.
        _xTables = New WindowsForms.XGrid(GridTables, GridMode.ReadOnly, Application.Current.Language, _xControls.Translations, Name, CType(Nothing, String()), 1)
        _xTables.SetInitiateGridMethod(AddressOf InitiateDBGridTables)
        AddHandler GridTables.DoubleClickRow, AddressOf GridTables_DoubleClickRow

        _xFavorites = New WindowsForms.XGrid(DBGridFavorites, GridMode.ScrollableSelectable, Application.Current.Language, _xControls.Translations, Name, FavoritesColumns, 1)
        _xFavorites.SetInitiateGridMethod(AddressOf InitiateDBGridFavorites)

        ' The tree stays hidden until Reload has run LoadAllLibraries and shows it.
        splitTree.Visible = False

        Dim p As System.Windows.Forms.Label = Applications.WindowsForms.Controls.AddCaptionLabel(Me("labelPhoto"), pnlImage, picImage)
        p.Font = New Font(p.Font, FontStyle.Bold)

        p = Applications.WindowsForms.Controls.AddCaptionLabel(Me("labelDimensions"), splitter3D.Panel1, picDimensions)
        p.Font = New Font(p.Font, FontStyle.Bold)

        Applications.WindowsForms.VdInit.SetGlobalProperties(vd)
        InitializeToolset()
        Reload()

    End Sub

    Private Sub InitializeToolset()
        Dim currentToolset = ToolSet
    End Sub

    Private Sub vd_InitializeDocument(document As vdDocument) Handles vd.InitializeDocument
        ' The camera looks from (1.5, -1.5, 1.5) toward (-0.5, 0, 0.4), giving an oblique view
        ' from above and in front.
        If document Is Nothing Then Exit Sub
        document.RenderMode = VectorDraw.Render.vdRender.Mode.Render
        document.EnableAutoGripOn = False
        document.ShowUCSAxis = True
        document.ActiveLayOut.BkColorEx = Color.White
        document.CommandAction.LookAt(New VectorDraw.Geometry.gPoint(1.5, -1.5, 1.5), New VectorDraw.Geometry.gPoint(-0.5, 0, 0.4))

        ' The Items.Count check adds the view buttons only once, even if the document is
        ' initialized again.
        If vdToolstrip.Items.Count = 0 Then
            Applications.WindowsForms.ToolsHandler.AddViewButtons(vdToolstrip, document, New EventHandler(AddressOf ToolstripClick))
        End If
        ' Matches the Render mode set above, so the sketch style and the document's render mode
        ' agree.
        _RenderMode = VelmeMex.Drawings.ViewTypes3D.Thumbnail

        document.GlobalRenderProperties.CustomRenderTypeName = ""

    End Sub

    Private Sub Me_VisibleChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.VisibleChanged
        ' Becoming visible reloads only in Normal mode, but the current units are pushed to every
        ' specific panel each time. Hiding ends any running VectorDraw action.
        If Me.Visible Then
            If PanelMode = Mode.Normal Then
                Reload()
            End If
            For Each modelSpPanel As IModelSpecificPanel In SpecificPanels
                modelSpPanel.UpdateUnits(_units)
            Next
        Else
            EndVDAction()
        End If
    End Sub

    Private Sub ToolstripClick(ByVal sender As Object, ByVal e As System.EventArgs)
        ' This is an exact type test, so subclasses of ToolStripButton are ignored.
        If sender.GetType Is GetType(ToolStripButton) Then
            Dim sendButton As ToolStripButton = CType(sender, ToolStripButton)
            Dim document As vdDocument = CType(sendButton.Tag, VectorDraw.Professional.vdObjects.vdDocument)
            ' Names are compared in lowercase. The three render buttons set both the VectorDraw
            ' mode and the matching thumbnail view type, then redraw the sketch with them. Any
            ' other button is passed to the generic tool action along with the document stored in
            ' its Tag.
            Select Case sendButton.Name.ToLowerInvariant
                Case "wireframe"
                    vd.ActiveDocument.RenderMode = VectorDraw.Render.vdRender.Mode.Wire2d
                    _RenderMode = VelmeMex.Drawings.ViewTypes3D.Thumbnail_wire
                    If ActiveModelMainPanel IsNot Nothing Then ActiveModelMainPanel.UpdateSketch(vd, True, _RenderMode, False, 6)

                Case "hide"
                    vd.ActiveDocument.RenderMode = VectorDraw.Render.vdRender.Mode.Hide
                    _RenderMode = VelmeMex.Drawings.ViewTypes3D.Thumbnail_hidden
                    If ActiveModelMainPanel IsNot Nothing Then ActiveModelMainPanel.UpdateSketch(vd, True, _RenderMode, False, 6)

                Case "render"
                    vd.ActiveDocument.RenderMode = VectorDraw.Render.vdRender.Mode.Render
                    _RenderMode = VelmeMex.Drawings.ViewTypes3D.Thumbnail
                    If ActiveModelMainPanel IsNot Nothing Then ActiveModelMainPanel.UpdateSketch(vd, True, _RenderMode, False, 6)

                Case Else
                    Applications.WindowsForms.ToolsHandler.VDrawToolAction(sendButton.Name, document, Nothing)
            End Select

        End If
    End Sub

    ''' <summary>
    ''' Loads all visible product libraries into the cache.
    ''' A wait form shows the progress.
    ''' </summary>
    Sub LoadAllLibraries()
        ' Returns before _librariesLoaded is set, so the flag never becomes True when preloading
        ' is off.
        If PreloadLibraries = False Then Exit Sub
        System.Windows.Forms.Application.DoEvents()
        ' The progress range is the number of visible categories, and each step reports i + 1;
        ' with 3 categories the form shows 1, 2, then 3. DoEvents lets the wait form repaint
        ' between loads.
        Dim pWait As WaitForm = New WaitForm(Me("Msg_LoadingLibraries"), Me(""), WaitForm.WaitImages.Libraries, _visibleCategories.Length)
        pWait.Show()
        For i As Integer = 0 To (_visibleCategories.Length - 1)
            System.Windows.Forms.Application.DoEvents()
            Dim newMessage As String = Me("Msg_LoadingLibrary", Contribute.Manager.Instance.GetLocalizedCategoryName(_visibleCategories(i)))
            pWait.UpdateMessage("", newMessage, i + 1, -1)
            ' Only fills the cache; the returned library is not used here.
            Contribute.Manager.Instance.GetCachedLibrary(_visibleCategories(i), Libraries.LibraryType.ProductsLibary, _units)
        Next i
        pWait.Close()
        _librariesLoaded = True
    End Sub

    ''' <summary>
    ''' Reloads the library. Either the tree and the list or the templates
    ''' Hides the templates and shows the tree
    ''' </summary>
    Public Sub Reload()
        Dim nd As TreeNode
        ' Get settings from upper containers
        Dim o As Object = Nothing
        ' Containers answer "GetUnits" by filling o. With no answer, default Units are used.
        RaiseEvent GenericEvent(Me, "GetUnits", o)
        If Not o Is Nothing Then
            _units = CType(o, Units)
        Else
            _units = New Units()
        End If

        ' The Belvodor application forces its own units for pressure drop, flow rate and weight
        ' per length, whatever the container supplied.
        If Application.Current.Id = VelmeMex.DataTypes.ApplicationType.Application.Belvodor Then
            _units.Unit_WaterPressureDrop = UnitsTypes.PressureDrop.mBar
            _units.Unit_WaterFlowRate = UnitsTypes.FlowRate.kg_s
            _units.Unit_WeightPerLengh = UnitsTypes.WeightPerLength.kg_m
        End If

        ' Libraries load on the first Reload, or on every Reload in SelectTable mode.
        If Not _librariesLoaded Or PanelMode = Mode.SelectTable Then
            LoadAllLibraries()
            splitTree.Visible = True
        End If

        Localize(Application.Current.Language)

        ' The selected node is saved before the tree is rebuilt so it can be found again by its
        ' Name.
        nd = MyTree.SelectedNode

        ' Cleared so no stale table stays bound while the tree is rebuilt.
        _currentTable = Nothing
        LoadMyTree(Nothing)

        If Not nd Is Nothing Then
            ' The search is recursive, and the first node with that name wins.
            Dim nds As TreeNode() = MyTree.Nodes.Find(nd.Name, True) 'Returns all nodes with same name (should only one)
            If nds.Length > 0 Then
                nd = nds.First
            Else
                nd = Nothing
            End If
        End If
        If Not nd Is Nothing Then
            MyTree.SelectedNode = nd
        Else
            ' Requires LoadMyTree to leave at least one root node.
            MyTree.SelectedNode = MyTree.Nodes(0)
        End If
    End Sub

    Private Sub UpdateControls()
        ' Does nothing while no table is current.
        If Not _currentTable Is Nothing Then
            _xPropGrid.Initialize(_currentTable.TableVisibleProperties, True, True)
            If _xPropGrid.Properties.ContainsKey("Image") Then
                ' Limits the Image file picker to common bitmap formats.
                _xPropGrid.Properties("Image").FilepathFilter = "Images|*.bmp;*.png;*.gif;*.jpg;*.jpeg"
            End If
            If _xPropGrid.Properties.ContainsKey("RadiatorType") Then
                _xPropGrid.Properties("RadiatorType").EditorType = EditorTypes.Radiator
            End If
            _xPropGrid.ReadOnly_ = Locked
            _xPropGrid.Source = _currentTable
            _xControls.SetDatasource(_currentTable, "ModelTables")
            ' Removing before adding keeps exactly one subscription, however often UpdateControls
            ' runs. Unlocked tables get no double-click handler and a selectable grid.
            If Locked Then
                RemoveHandler GridTables.DoubleClickRow, AddressOf GridTables_DoubleClickRow
                AddHandler GridTables.DoubleClickRow, AddressOf GridTables_DoubleClickRow    'allowed to add if double clicked
                _xTables.Mode = GridMode.ReadOnly
            Else
                RemoveHandler GridTables.DoubleClickRow, AddressOf GridTables_DoubleClickRow    'allowed to add if double clicked
                _xTables.Mode = GridMode.ScrollableSelectable
            End If

            ' URLs, the product tabs and the drawings area are editable only when the table is not
            ' locked.
            _xurls.SetSource(_currentTable.Urls)
            _xurls.CanEdit = Not Locked
            Applications.WindowsForms.Controls.LockControls(tbcProduct, Locked, True, Nothing)
            Applications.WindowsForms.Controls.LockControls(splitDrawings, Locked, True, Nothing)

            ' The main panel is updated before the specific panel.
            UpdateModelMainPanel()
            UpdatePanelSpecific()
        End If
    End Sub

    Private Sub UpdateModelMainPanel()

        If Not _currentTable Is Nothing Then
            ' The main panel is chosen per table. When it changes, the DataChanged and
            ' AfterModelSelected handlers move from the old panel to the new one, so only the
            ' active panel's events reach this control.
            Dim pnlMain As IModelMainPanel = GetModelMainPanel(_currentTable)

            If Not pnlMain Is ActiveModelMainPanel Then
                If Not ActiveModelMainPanel Is Nothing Then
                    RemoveHandler ActiveModelMainPanel.DataChanged, AddressOf pnlMain_DataChanged
                    RemoveHandler ActiveModelMainPanel.AfterModelSelected, AddressOf pnlMain_AfterModelSelected
                End If
                ActiveModelMainPanel = pnlMain

                AddHandler pnlMain.DataChanged, AddressOf pnlMain_DataChanged
                AddHandler pnlMain.AfterModelSelected, AddressOf pnlMain_AfterModelSelected
            End If

            ' The panel is brought to front and updated even when it did not change.
            CType(pnlMain, Control).BringToFront()
            pnlMain.Update()

        End If
    End Sub

    Public Sub Localize(ByVal Language As String) Implements WindowsForms.ILocalizable.Localize

        ' The unit labels are converted first. _xControls receives the unit descriptions built
        ' with False and both grids those built with True, then each is relocalized. _units must
        ' already be set, which Reload does before calling this.
        VelmeMex.Applications.WindowsForms.UnitsFunctions.ChangeUnitLabelsToProjectUnits(_units, Me)
        _xControls.CurrentUnits = _units.GetUnitDescriptions(False)
        _xControls.Localize(Language)
        _xTables.CurrentUnits = _units.GetUnitDescriptions(True)
        _xTables.Localize(Language, True)
        _xFavorites.CurrentUnits = _units.GetUnitDescriptions(True)
        _xFavorites.Localize(Language, True)

    End Sub

#End Region 'Methods

End Class
End Namespace
