' Builds the switchgear materials library panel and manages its lifetime. The constructor
' localizes the control and loads the shared library and the per-user library. It resolves the
' user's favorites against the shared library, creates the grids, property grid and link list, and
' sets up the three drawing controls. The Load handler then starts empty drawings, fills the tree
' and applies the user's units. Edition checks on the application label and the edit setting
' decide which manufacturers and per-manufacturer columns exist. The constructor must create
' _Controls before anything that reads _Strings or _Controls.Translations.
Imports System.ComponentModel
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinTabControl
Imports VelmeMex.Applications
Imports VelmeMex.Applications.WindowsForms
Imports VelmeMex.Applications.WindowsForms.Controls
Imports VelmeMex.Electrical.Libraries
Imports VelmeMex.Electrical.Libraries.RibbonTools
Imports VelmeMex.Models
Imports VelmeMex.Serialization.WindowsForms
Imports VelmeMex.Undo
Imports VelmeMex.WindowsForms
Imports VelmeMex.WindowsForms.Infragistics.Grids
Imports VelmeMex.WindowsForms.PropertiesGrid
Imports VelmeMex.WindowsForms.Toolsets
Imports VelmeMex.WindowsForms.XControls

Namespace Libraries.UI
Partial Public Class pnlLibSwitchgearMaterials
    Inherits UserControl
    Implements IDataChanger
    Implements IHasHelp
    Implements IHasToolSet
    Implements VelmeMex.WindowsForms.ILocalizable
    Implements IRaisesGenericEvent
    Implements IReceivesActions
    Implements IPanelWithVdraw
    ''' <summary>
    ''' Raised with Nothing for sender and arguments from the AfterCellUpdate handler that
    ''' InitializeGrids adds only in the intermediate build.
    ''' </summary>
    Public Event DataChanged As IDataChanger.DataChangedEventHandler Implements IDataChanger.DataChanged

    Private WithEvents _Controls As XControlList
    Private WithEvents _xGridCategories As XGrid
    Private WithEvents _xGridSubCategories As XGrid
    Private WithEvents _xGridMaterials As XGrid
    Private WithEvents _xGridDetails As XGrid
    Private WithEvents _xFavorites As XGrid
    Private WithEvents _xPGrid As XPropertyGrid

#Region "Toolset"
    Private WithEvents _toolSet As Toolset = Nothing

    Public Event FocusRibbonTab As IHasToolSet.FocusRibbonTabEventHandler Implements IHasToolSet.FocusRibbonTab
    Public Event GetTool As IHasToolSet.GetToolEventHandler Implements IHasToolSet.GetTool
    Public Event UpdateVisualisedToolset As IHasToolSet.UpdateVisualisedToolsetEventHandler Implements IHasToolSet.UpdateVisualisedToolset
    Public Event DeleteRibbonGroupTools As IHasToolSet.DeleteRibbonGroupToolsEventHandler Implements IHasToolSet.DeleteRibbonGroupTools

    ''' <summary>
    ''' The tool state is pushed into the toolset first, so the ViewFavorites button read back
    ''' already carries the new Checked value. EnableDisableTools runs last, after every tool key
    ''' has been handled.
    ''' </summary>
    Public Sub UpdateMyToolset(ByVal toolKey As String, ByVal e As ToolStateChangedEventArgs) Implements VelmeMex.WindowsForms.Toolsets.IHasToolSet.UpdateMyToolset
        ToolSet.UpdateToolState(toolKey, e)
        Select Case toolKey
            Case "ViewFavorites"
                FavoritesVisible = DirectCast(ToolSet.GetTool("ViewFavorites"), StateButton).Checked
        End Select
        EnableDisableTools()
    End Sub

    ''' <summary>
    ''' Default indexer for localized text, merged with the given parameters by _Controls. Before
    ''' _Controls exists it returns a placeholder, so _Strings("Links") would give "Links not
    ''' found".
    ''' </summary>
    Default Protected ReadOnly Property _Strings(ByVal p1 As String, ByVal ParamArray param() As String) As String
        Get
            If _Controls IsNot Nothing Then
                Return _Controls.GetMergedString(p1, param)
            End If
            Return String.Format("{0} not found", p1)
        End Get
    End Property

#End Region

#Region "Clipboard functionality"

    ''' <summary>
    ''' Created with Nothing as its constructor argument.
    ''' </summary>
    Private _xmlClipboardSer As New ClipboardSerializer(Nothing)

#End Region

#Region "Help"
    ''' <summary>
    ''' Picks the most specific selection: material first, then subcategory, then category, then a
    ''' fixed library topic. A material reports its subcategory's topic. A category reports the
    ''' topic of its first subcategory, so it needs at least one subcategory.
    ''' </summary>
    Public ReadOnly Property HelpTopic As String Implements IHasHelp.HelpTopic
        Get
            If _ActiveMaterial IsNot Nothing Then
                'Material is selected
                Return _ActiveMaterial.SubCategory.HelpTopic
            ElseIf _ActiveSubcategory IsNot Nothing Then
                'Subcategory is selected
                Return _ActiveSubcategory.HelpTopic
            ElseIf _ActiveCategory IsNot Nothing Then
                'Category is selected
                Return _ActiveCategory.SubCategories.Item(0).HelpTopic
            Else
                Return "libraries/materials"
            End If
        End Get
    End Property
#End Region

    'Objects handled
    Private ReadOnly Property CanEdit() As Boolean
        Get
            ' Both conditions must hold, so in a run without an attached debugger the grids are
            ' always read-only, whatever AllowEdit says.
            Return Debugger.IsAttached AndAlso VelmeMex.Libraries.Settings.Instance.AllowEdit
        End Get
    End Property
    Private Sub pnlLibElectricalSymbols_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        If Visible Then
        End If
    End Sub

    Public Sub Localize(ByVal Language As String) Implements VelmeMex.WindowsForms.ILocalizable.Localize
        ' Delegates to _Controls, which holds every translated control of this panel.
        _Controls.Localize(Language)
    End Sub

    Public ReadOnly Property ResxFiles As System.Collections.Generic.List(Of String) Implements VelmeMex.WindowsForms.ILocalizable.ResxFiles
        Get
            ' Resource files are looked up by the control's Name, the same name used for the
            ' XControlList path and the grid layouts.
            Return VelmeMex.Localization.ResourceFiles.GetResxFiles(Me.Name)
        End Get
    End Property

    Public Event GenericEvent As IRaisesGenericEvent.GenericEventEventHandler Implements IRaisesGenericEvent.GenericEvent


    ' ----------------------------------------------------------------
    ' 	Bravotix tools and import status report
    ' ----------------------------------------------------------------
    Private Function GetBravotixGroup() As RibbonGroup
        ' Ribbon group with one large button that produces the Bravotix import status report.
        Dim ret As New RibbonGroup("BravotixImport", "Bravotix import status")

        ' The tool key BravotixImportStatus identifies this button when tool events come back to
        ' the panel.
        ret.AddTool(New Button("BravotixImportStatus", "Show import status report", "Produces and shows a report showing the details of the import status", "common\show_tree_32.png", "common\show_tree_32.png", Tool.ToolSize.large, "", True, True))

        Return ret
    End Function

    ''' <summary>
    ''' A constant False, so the intermediate-build steps in the constructor, InitializeGrids and
    ''' GetColumnSuffixes are not taken.
    ''' </summary>
    Private ReadOnly Property AlphasmartIntermediateVersion As Boolean
        Get
            Return False
        End Get
    End Property


    ''' <summary>The edition the code also calls Seldevo: the same test as IsAlphasmart.</summary>
    Private ReadOnly Property IsSeldevo As Boolean
        Get
            Return IsAlphasmart
        End Get
    End Property

    ''' <summary>The intermediate library-editing build, by its other name (AlphasmartIntermediateVersion).</summary>
    Private ReadOnly Property SeldevoIntermediateVersion As Boolean
        Get
            Return AlphasmartIntermediateVersion
        End Get
    End Property

    ''' <summary>
    ''' Case-insensitive substring test on the application label: lowering the label lets any
    ''' capitalization of "asmart" match.
    ''' </summary>
    Private ReadOnly Property IsAlphasmart As Boolean
        Get
            Return Application.Current.Label.ToLowerInvariant().Contains("asmart")
        End Get
    End Property

    ''' <summary>
    ''' Order matters here. Captions and grids read _Controls, and the favorites grid binds to
    ''' _libUserMaterials, so both are created before InitializeGrids and AddCaptionLabel.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        _Controls = New XControlList(Me, String.Format("electrical\{0}", Me.Name), False)
        _Controls.Localize(Application.Current.Language)
        Fonts.SetFont(Me, True)
        VelmeMex.WindowsForms.Treeview.SetTreeViewTheme(MyTree)
        ' The shared library is loaded before the user library, because ResolveFavorites matches
        ' user favorites against it.
        _libSwitchgearMaterials = SwitchgearMaterials.SharedLib()
        _libUserMaterials = New SwitchgearMaterials(VelmeMex.Libraries.LibraryType.User)
        _libUserMaterials.ResolveFavorites(_libSwitchgearMaterials)
        InitializeGrids()
        ' The property grid is hosted as a filled child of the lower pane of the top split.
        _xPGrid = New XPropertyGrid(Application.Current.Language, Nothing, True, True)
        SplitTopGridsAndPGrid.Panel2.Controls.Add(_xPGrid.Control)
        _xPGrid.Control.Dock = DockStyle.Fill
        _UrlList = New UrlList(Application.Current.Language, False, False, Nothing)
        ' For Bravotix the URL list is never parented, but it is still created, so later code can
        ' use it without null checks.
        If Not ForBravotix Then SplitLowerVDImageAndURLS.Panel2.Controls.Add(_UrlList)
        _UrlList.Dock = DockStyle.Fill
        _UrlList.BorderStyle = BorderStyle.FixedSingle
        SetIcons()
        ' Caption text comes from _Strings, so these labels use the language applied by
        ' _Controls.Localize above.
        VelmeMex.Applications.WindowsForms.Controls.AddCaptionLabel(_Strings("Single-line_symbol"), SplitSymbol.Panel1, vdSingleLine)
        VelmeMex.Applications.WindowsForms.Controls.AddCaptionLabel(_Strings("Multi-line_symbol"), SplitSymbol.Panel2, vdMultiLine)
        VelmeMex.Applications.WindowsForms.Controls.AddCaptionLabel(_Strings("Indicative_image"), SplitLowerVDAndImage.Panel2, UltraTabControlImages)
        VelmeMex.Applications.WindowsForms.Controls.AddCaptionLabel(_Strings("Dimensional_drawing"), SplitDetails.Panel2, vdDimension)
        VelmeMex.Applications.WindowsForms.Controls.AddCaptionLabel(_Strings("Links"), SplitLowerVDImageAndURLS.Panel2, _UrlList)
        ' Applies the same global drawing settings to all three drawing controls before they are
        ' used in Load.
        VdInit.SetGlobalProperties(vdDimension)
        VdInit.SetGlobalProperties(vdSingleLine)
        VdInit.SetGlobalProperties(vdMultiLine)
        If AlphasmartIntermediateVersion Then CheckFilePermissionsForVelmeMexLibrary()
    End Sub


#Region "Grid layout and methods"




    ''' <summary>
    ''' Runs after construction, when the drawing controls can host documents.
    ''' </summary>
    Private Sub pnlLibSwitchgearMaterials_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        'Initializes the VOL documents for Graphs (so that SaveViewDesign does not concern the user)
        Me.vdDimension.ActiveDocument.New()
        ' Each drawing gets a new document before its layout background is set, because the layout
        ' belongs to the active document.
        Me.vdSingleLine.ActiveDocument.New()
        Me.vdMultiLine.ActiveDocument.New()
        Me.vdDimension.SetCustomMousePointer(Cursors.Default)
        Me.vdSingleLine.SetCustomMousePointer(Cursors.Default)
        Me.vdMultiLine.SetCustomMousePointer(Cursors.Default)
        Me.vdDimension.ActiveDocument.ActiveLayOut.BkColorEx = Color.White
        Me.vdSingleLine.ActiveDocument.ActiveLayOut.BkColorEx = Color.White
        Me.vdMultiLine.ActiveDocument.ActiveLayOut.BkColorEx = Color.White

        ' Fills the tree with Nothing as the starting selection.
        LoadMyTree(Nothing)

        'Gets the current units of this user and applies units to grids
        Dim newObj As Object = Nothing
        ' A handler may place a Units object in newObj. If it stays Nothing, default Units are
        ' used, so _units is never Nothing after Load.
        RaiseEvent GenericEvent(Me, "GetUnits", newObj)
        If newObj IsNot Nothing Then
            _units = CType(newObj, Units)
        Else
            _units = New Units()
        End If
        ' Only the details grid receives unit descriptions.
        _xGridDetails.CurrentUnits = _units.GetUnitDescriptions(True)
        'Check which tabs should be visible
        EnableDisableTabs()
    End Sub

    Private Sub InitializeGrids()
        ' One mode is shared by the four library grids; it follows CanEdit.
        Dim mode As GridMode = If(CanEdit, GridMode.Edit, GridMode.ReadOnly)
        _xGridDetails = New XGrid(GridDetails, mode, Application.Current.Language, _Controls.Translations, Me.Name, GetGridDetailsVisibleColumns(), 1)
        _xGridDetails.SetInitiateGridMethod(AddressOf InitializeGridDetails)
        ' The lambda ignores the cell and raises DataChanged without sender or arguments, so
        ' listeners learn only that something changed.
        If AlphasmartIntermediateVersion Then AddHandler GridDetails.AfterCellUpdate, Sub(s As Object, args As CellEventArgs) RaiseEvent DataChanged(Nothing, Nothing)
        _xGridMaterials = New XGrid(GridMaterials, mode, Application.Current.Language, _Controls.Translations, Me.Name, GridMaterialsVisibleColumns, 1)
        _xGridMaterials.SetInitiateGridMethod(AddressOf InitializeGridMaterials)
        _xGridSubCategories = New XGrid(GridSubCategories, mode, Application.Current.Language, _Controls.Translations, Me.Name, GridSubCategoriesVisibleColumns, 1)
        _xGridSubCategories.SetInitiateGridMethod(AddressOf InitializeGridSubCategories)
        _xGridCategories = New XGrid(GridCategories, mode, Application.Current.Language, _Controls.Translations, Me.Name, GridCategoriesVisibleColumns, 1)
        _xGridCategories.SetInitiateGridMethod(AddressOf InitializeGridCategories)
        ' The favorites grid is always in selection mode, independent of CanEdit, and is bound to
        ' the user library's favorites list.
        _xFavorites = New XGrid(DBGridFavorites, GridMode.Selection, Application.Current.Language, _Controls.Translations, Me.Name, DBGridFavoritesVisibleColumns(), 1)
        _xFavorites.SetInitiateGridMethod(AddressOf InitiateDBGridFavorites)
        _xFavorites.Datasource = _libUserMaterials.Favorites
    End Sub

    ''' <summary>
    ''' Tests the folder that holds the shared library file, warns the user if it cannot be written,
    ''' and returns the result of that test.
    ''' </summary>
    Private Function CheckFilePermissionsForVelmeMexLibrary() As Boolean
        Dim folder As String = System.IO.Path.GetDirectoryName(_libSwitchgearMaterials.Filename)
        Dim canWrite As Boolean = FileSystem.CanWriteToDirectory(folder)
        If Not canWrite Then
            MessageBox.Show(String.Format("No write permissions for directory {0}. Please restart the application with administrator permissions", folder), "Insufficient file permissions", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If
        Return canWrite
    End Function

    ''' <summary>
    ''' Alphasmart builds list only Bravotix. All other builds list ten manufacturers, and their
    ''' order sets the order of the manufacturer columns.
    ''' </summary>
    Private Function GetManufacturerNames() As Material.Manufacturers()
        If IsAlphasmart Then
            Return {Material.Manufacturers.Bravotix}
        Else
            Return {Material.Manufacturers.ABB, Material.Manufacturers.CHINT, Material.Manufacturers.EATON, Material.Manufacturers.GEWISS, Material.Manufacturers.GEYER, Material.Manufacturers.HAGER, Material.Manufacturers.Legrand, Material.Manufacturers.Schneider, Material.Manufacturers.SCHRACK, Material.Manufacturers.SIEMENS}
        End If
    End Function

    Private Function GetManufacturerColumns() As String()
        ' One column per manufacturer and suffix, e.g. ABB with {"ProductNo","PDF","Link"} gives
        ' ABB_ProductNo, ABB_PDF and ABB_Link, so 10 manufacturers give 30 columns. For Alphasmart
        ' only Bravotix_ProductNo and Bravotix_PDF.
        Return GetManufacturerNames().SelectMany(Function(m As Material.Manufacturers) GetColumnSuffixes().Select(Function(suffix As String) m.ToString() & "_" & suffix)).ToArray()
    End Function

    ''' <summary>
    ''' The tests run in priority order, so an Alphasmart build gets two suffixes even when CanEdit
    ''' is true. An editing non-Alphasmart build gets four suffixes, which gives 40 manufacturer
    ''' columns; a read-only one gets three, which gives 30.
    ''' </summary>
    Private Function GetColumnSuffixes() As String()
        If AlphasmartIntermediateVersion Then
            Return {"ProductNo", "ProductDataSheet", "PDF"}
        ElseIf IsAlphasmart Then
            Return {"ProductNo", "PDF"}
        ElseIf CanEdit Then
            Return {"ProductNo", "ProductDataSheet", "PDF", "Link"}
        Else
            Return {"ProductNo", "PDF", "Link"}
        End If
    End Function

#End Region

    ''' <summary>
    ''' The Finally block makes sure the base class is disposed even if disposing the children
    ''' throws.
    ''' </summary>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
            ' _UrlList is disposed explicitly because it has no parent when ForBravotix is set, so
            ' child control disposal would not reach it.
            _UrlList.Dispose()
            ' The property grid's control is disposed directly, in addition to the container's
            ' normal child disposal.
            _xPGrid.Control.Dispose()
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class

End Namespace
