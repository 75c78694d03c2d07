' Edits one air diffuser model from a model table, with two views the user can switch between: a
' grid of laboratory measurements paired with a 2D curve chart, and a grid of plenum-box spigot
' connections paired with a 3D sketch. The host sets CurrentModelTable and then CurrentModel. The
' model setter stores the lock flag, updates the ribbon tools and calls
' SetVisibleGridAndUpdateControlsAndVDs, which rebinds both grids, redraws the chart and rebuilds
' the 3D model. Row commands and clipboard operations do not change the lists here; they build
' Undo.Command objects and raise them through DataChanged, and grid and control edits are
' forwarded the same way. The _currentVisibleGrid field decides which grid every row, clipboard
' and help action targets.
Imports Infragistics.Win.UltraWinGrid
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Drawing.Printing
Imports VectorDraw.Professional.Control
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Geometry
Imports VectorDraw.Actions
Imports VectorDraw.Professional.Constants
Imports VectorDraw.Render

Imports VelmeMex.Heating.Products.Util
Imports VelmeMex.Imaging
Imports VelmeMex.TSystem
Imports VelmeMex.TSystem.ComponentModel
Imports VelmeMex.Drawings.Charts
Imports VelmeMex.Products
Imports VelmeMex.Products.UI
Imports VelmeMex.Drawings
Imports VelmeMex.Projects
Imports VelmeMex.WindowsForms
Imports VelmeMex.WindowsForms.Toolsets
Imports VelmeMex.Geometry
Imports VelmeMex.Undo
Imports VelmeMex.Applications
Imports VelmeMex.Serialization
Imports VelmeMex.WindowsForms.Infragistics
Imports VelmeMex.WindowsForms.Infragistics.Grids
Imports SimpleLocalization = VelmeMex.Applications.SimpleLocalization

Namespace Products.UI
Partial Public Class pnlAirDiffuserModelSpecific
    Implements IModelSpecificPanel, IDataChanger, ILocalizable, IPanelWithVdraw, Toolsets.IHasToolSet, IReceivesActions, IHasHelp

#Region "constructor & fields & properties"
    ''' <summary>
    ''' Created lazily by the ToolSet property on first access. Code that must not force the ribbon
    ''' into existence (EnableButtons, the CurrentModelTable setter) reads this field instead of the
    ''' property.
    ''' </summary>
    Private WithEvents MyToolSet As Toolsets.Toolset = Nothing


    ''' <summary>
    ''' The order of steps matters. XControls must exist before the grids, because they take its
    ''' ResourceManager. _units must be set before Localize, which reads it. InitializeGrids can
    ''' only attach its handlers after both XGrid wrappers are built.
    ''' </summary>
    Public Sub New(ByVal units As Units)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        Fonts.SetFont(Me, True)

        XControls = New XControlList(Me, VelmeMex.Products.Resources.GetResourceManager("pnlLibProducts"), False)

        _units = units

        ' Each XGrid wraps one UltraGrid and is given a layout callback that adds the value lists
        ' and column styles that grid needs.
        XGridTechnicalData = New XGrid(GridTechnicalData, GridMode.EditEnabled, Applications.Application.Current.Language, XControls.ResourceManager)
        XGridTechnicalData.SetInitiateGridMethod(AddressOf InitiateDBGridTechnicalData)

        XGridConnections = New XGrid(GridConnections, GridMode.EditEnabled, Applications.Application.Current.Language, XControls.ResourceManager)
        XGridConnections.SetInitiateGridMethod(AddressOf InitiateDBGridConnections)

        ' Hooks grid edits to this panel's DataChanged before any data is bound.
        InitializeGrids()

        Localize(Applications.Application.Current.Language)

        'Set default properties for VDraw
        Applications.WindowsForms.VdInit.SetGlobalProperties(VDGraph)
        ' Both VectorDraw controls get the application-wide defaults before their documents are
        ' initialised or drawn.
        Applications.WindowsForms.VdInit.SetGlobalProperties(VD3DModel)

    End Sub
    ''' <summary>
    ''' Layout callback for the spigot grid. Rows can be multi-selected and columns drag-selected,
    ''' so whole connections can be removed, copied or cut together.
    ''' </summary>
    Private Sub InitiateDBGridConnections(ByVal layout As Infragistics.Win.UltraWinGrid.UltraGridLayout)

        With layout.Bands(0)

            ' Four header lines leave room for multi-line captions with units.
            .ColHeaderLines = 4

            'Add Row Selector
            .Override.RowSelectors = Infragistics.Win.DefaultableBoolean.True
            .Override.RowSelectorNumberStyle = RowSelectorNumberStyle.RowIndex
            .Override.HeaderClickAction = HeaderClickAction.Select
            .Override.SelectTypeCol = Infragistics.Win.UltraWinGrid.SelectType.ExtendedAutoDrag
            .Override.SelectTypeRow = Infragistics.Win.UltraWinGrid.SelectType.Extended
            .Override.CellClickAction = CellClickAction.Edit

            ' App styling is turned off so the appearance settings applied elsewhere take effect.
            layout.Grid.UseAppStyling = False

            'Disable the AppStyling for SelectAppearance
            layout.Override.SelectedAppearancesEnabled = Infragistics.Win.DefaultableBoolean.False
            layout.Override.ActiveAppearancesEnabled = Infragistics.Win.DefaultableBoolean.False

            'These (ActiveCellAppearance,Header,Row,GroupbyRow,Cells) are managed by the AppearanceSwitcher

            If Not layout.ValueLists.Exists("DNSides") Then
                Dim lTi As Infragistics.Win.ValueList
                lTi = layout.ValueLists.Add("DNSides")
                ' One item for every Sides value, stored as the enum and shown by its name.
                ' GridConnections_BeforeCellActivate attaches this list to the Side column.
                For Each item As VelmeMex.Piping.Products.ModelConnection.Sides In Enumeration.GetAllEnumValues(VelmeMex.Piping.Products.ModelConnection.Sides.None)
                    lTi.ValueListItems.Add(item, item.ToString)
                Next
            End If
            If Not layout.ValueLists.Exists("AlumSpiralODList") Then
                Dim lTi As Infragistics.Win.ValueList
                lTi = layout.ValueLists.Add("AlumSpiralODList")
                ' Enumeration.GetAllEnumValues is given one member of the enum and walks all its
                ' values. Each value is turned into a display item by GetPipeAlum_Spiral, and the
                ' list is attached to the DNViewValue column on activation.
                For Each item In Enumeration.GetAllEnumValues(VelmeMex.Piping.Products.ModelConnection.Alum_Spiral_OD.Diam80)
                    lTi.ValueListItems.Add(VelmeMex.Piping.Products.ModelConnection.GetPipeAlum_Spiral(item))
                Next
            End If
        End With

    End Sub
    ''' <summary>
    ''' Layout callback for the measurement grid. Only single-row selection is used here, and clicks
    ''' go straight into edit mode.
    ''' </summary>
    Private Sub InitiateDBGridTechnicalData(ByVal layout As Infragistics.Win.UltraWinGrid.UltraGridLayout)

        With layout.Bands(0)

            .ColHeaderLines = 4

            'Add Row Selector
            .Override.RowSelectors = Infragistics.Win.DefaultableBoolean.True
            .Override.RowSelectorNumberStyle = RowSelectorNumberStyle.RowIndex
            .Override.HeaderClickAction = HeaderClickAction.Select
            ' Column selection is disabled because a header click is used to pick the chart's
            ' curve type (see ultraGrid_MouseClick).
            .Override.SelectTypeCol = Infragistics.Win.UltraWinGrid.SelectType.None
            .Override.SelectTypeRow = Infragistics.Win.UltraWinGrid.SelectType.Default
            .Override.CellClickAction = CellClickAction.Edit

            layout.Grid.UseAppStyling = False

            'Disable the AppStyling for SelectAppearance
            layout.Override.SelectedAppearancesEnabled = Infragistics.Win.DefaultableBoolean.False
            layout.Override.ActiveAppearancesEnabled = Infragistics.Win.DefaultableBoolean.False

            'These (ActiveCellAppearance,Header,Row,GroupbyRow,Cells) are managed by the AppearanceSwitcher


            If Not layout.ValueLists.Exists("SoundLevelPrefixes") Then
                Dim lTi As Infragistics.Win.ValueList
                lTi = layout.ValueLists.Add("SoundLevelPrefixes")
                ' Only the three known prefixes get an item, each stored as the enum value and
                ' shown as its comparison sign. Any other member of the enum produces no item, so
                ' it cannot be chosen from the dropdown.
                For Each item As VelmeMex.Products.SoundLevelPrefix In Enumeration.GetAllEnumValues(VelmeMex.Products.SoundLevelPrefix.Εqual)
                    If item = VelmeMex.Products.SoundLevelPrefix.Εqual Then lTi.ValueListItems.Add(item, "=")
                    If item = VelmeMex.Products.SoundLevelPrefix.GreaterThan Then lTi.ValueListItems.Add(item, ">")
                    If item = VelmeMex.Products.SoundLevelPrefix.LessThan Then lTi.ValueListItems.Add(item, "<")
                Next
            End If
            ' The Prefix_LWA column is styled only when the bound type exposes it, so a layout
            ' without that column passes through unchanged.
            If .Columns.Exists("Prefix_LWA") Then
                .Columns("Prefix_LWA").Style = Infragistics.Win.UltraWinGrid.ColumnStyle.DropDownList
                .Columns("Prefix_LWA").ValueList = layout.ValueLists("SoundLevelPrefixes")
            End If
        End With
    End Sub
    ''' <summary>
    ''' WithEvents so ControlChangedData from the localized controls can be forwarded as
    ''' DataChanged.
    ''' </summary>
    Private WithEvents XControls As XControlList
    Private WithEvents XGridTechnicalData As XGrid
    Private WithEvents XGridConnections As XGrid
    ''' <summary>
    ''' Default render mode; it is also reset to Render whenever a new 3D document initialises.
    ''' </summary>
    Private _RenderMode As VelmeMex.Drawings.ViewTypes3D = (VelmeMex.Drawings.ViewTypes3D.Render)
    ''' <summary>
    ''' Holds the VectorDraw toolbar for the 2D chart. UpdateGraph creates it on its first run and
    ''' docks it above the chart.
    ''' </summary>
    Dim toolVDGraph As ToolStrip
    Dim toolVD3DModel As ToolStrip

    Private _units As Units
    Private _currentTable As AirDiffuserTable
    Private _currentModel As AirDiffuserModel
    ''' <summary>
    ''' Chosen by clicking a measurement column or header. PressureDrop is also the fallback for any
    ''' column with no dedicated curve.
    ''' </summary>
    Private _currentCurveType As DiffuserCurveType = DiffuserCurveType.PressureDrop
    ''' <summary>
    ''' Compared only with "GridTechnicalData". Any other value is treated as the connections grid
    ''' by every branch in this class.
    ''' </summary>
    Private _currentVisibleGrid As String = "GridTechnicalData"
    ''' <summary>
    ''' Chart target built lazily on the first UpdateGraph that has a model and an active document,
    ''' then reused.
    ''' </summary>
    Private _docGraph As Document
    ''' <summary>
    ''' Copied from the CurrentModel setter argument. When True, row, clipboard and select commands
    ''' do nothing, both grids become view-only and the spreadsheet and clipboard groups are hidden.
    ''' </summary>
    Private locked As Boolean = False
#End Region

#Region "Implementation of idatachanger"
    ''' <summary>
    ''' The host receives each command through this event. The sender is this panel, except for
    ''' XControls edits, which pass the originating control.
    ''' </summary>
    Public Event DataChanged(ByVal cmd As Undo.Command, ByVal sender As Object) Implements IDataChanger.DataChanged
#End Region

#Region "Implementation of ilocalizable"
    ''' <summary>
    ''' Re-raises every command produced by editing either grid as this panel's DataChanged, with
    ''' the panel as sender. Turning off currency-manager sync stops the grid's active row from
    ''' driving a shared position on the bound list.
    ''' </summary>
    Private Sub InitializeGrids()
        AddHandler XGridTechnicalData.ChangedData, Sub(s, c) RaiseEvent DataChanged(c, Me)
        GridTechnicalData.SyncWithCurrencyManager = False

        AddHandler XGridConnections.ChangedData, Sub(s, c) RaiseEvent DataChanged(c, Me)
        GridConnections.SyncWithCurrencyManager = False

    End Sub

    ''' <summary>
    ''' Runs when the 3D control creates a document. It fixes the render mode, white background,
    ''' visible UCS axis and a camera looking from (1.5, -1.5, 1.5) toward (-0.5, 0, 0.4), and
    ''' installs the view buttons.
    ''' </summary>
    Private Sub VD3DModel_InitializeDocument(ByVal document As vdDocument) Handles VD3DModel.InitializeDocument
        ' No document means there is nothing to configure.
        If document Is Nothing Then Exit Sub

        document.RenderMode = vdRender.Mode.Render

        document.EnableAutoGripOn = False


        document.ShowUCSAxis = True


        document.ActiveLayOut.BkColorEx = Color.White

        document.CommandAction.LookAt(New gPoint(1.5, -1.5, 1.5), New gPoint(-0.5, 0.0, 0.4))

        toolVD3DModel = Applications.WindowsForms.ToolsHandler.GetVDrawToolStrip(VD3DModel.ActiveDocument)

        VD3DModel.Parent.Controls.Add(VD3DToolStrip2)

        toolVD3DModel.Dock = DockStyle.Top

        ' The Items.Count check stops a second initialisation from adding the view buttons twice.
        ' Button clicks are routed to VD3DToolstrip2Click.
        If VD3DToolStrip2.Items.Count = 0 Then Applications.WindowsForms.ToolsHandler.AddViewButtons(VD3DToolStrip2, document, AddressOf VD3DToolstrip2Click)

        ' The stored mode is reset to Render to match the Render mode set on the new document
        ' above.
        _RenderMode = VelmeMex.Drawings.ViewTypes3D.Render
        document.GlobalRenderProperties.CustomRenderTypeName = ""

    End Sub
    ''' <summary>
    ''' Unit captions are pushed into XControls before localizing, so labels carry the current unit
    ''' names. UpdateUnits calls this after swapping _units.
    ''' </summary>
    Public Sub Localize(ByVal Language As String) Implements VelmeMex.WindowsForms.ILocalizable.Localize
        XControls.CurrentUnits = _units.GetUnitDescriptions(False)
        XControls.Localize(Language)
    End Sub
    Public ReadOnly Property ResxFiles As System.Collections.Generic.List(Of String) Implements WindowsForms.ILocalizable.ResxFiles
        Get
            Return Localization.ResourceFiles.GetResxFiles(Me.Name)
        End Get
    End Property
#End Region

#Region "Implementation of Ihashelp"
    ''' <summary>
    ''' Help follows the visible view: measurements when the technical-data grid is shown, spigots
    ''' otherwise.
    ''' </summary>
    Public ReadOnly Property HelpTopic As String Implements IHasHelp.HelpTopic
        Get
            If _currentVisibleGrid = "GridTechnicalData" Then
                Return "/model-properties/model-measurements"
            Else
                Return "/model-properties/model-spigots"
            End If
        End Get
    End Property
#End Region
#Region "Private members"
    ''' <summary>
    ''' Maps a measurement column key to the curve the chart should show, ignoring case. For example
    ''' "LWA" gives NoiseLevel and "T_03" gives Throw_V2. Any other key, including the flow column
    ''' "Q", gives PressureDrop.
    ''' </summary>
    Private Function getAirDiffuserCurveTypeFromColumnkey(key As String) As DiffuserCurveType
        Select Case key.ToLowerInvariant
            Case "v" : Return DiffuserCurveType.Velocity
            Case "lwa" : Return DiffuserCurveType.NoiseLevel
            Case "t_02" : Return DiffuserCurveType.Throw_V1
            Case "t_03" : Return DiffuserCurveType.Throw_V2
            Case "t_05" : Return DiffuserCurveType.Throw_V3
            Case Else : Return DiffuserCurveType.PressureDrop
        End Select
    End Function
    ''' <summary>
    ''' Looks up a localized string with parameters merged in. When XControls has not been built
    ''' yet, it returns a visible "not found" text instead of throwing.
    ''' </summary>
    Private ReadOnly Property [_Strings](ByVal p1 As String, ByVal ParamArray param() As String) As String
        Get
            If XControls IsNot Nothing Then
                Return XControls.GetMergedString(p1, param)
            Else
                Return String.Format("{0} not found !!", p1)
            End If
        End Get
    End Property
    ''' <summary>
    ''' The unit caption getters below read the current _units each time, so chart and header labels
    ''' follow UpdateUnits without caching.
    ''' </summary>
    Private ReadOnly Property UnitAirQ() As String
        Get
            Return Units.UnitConverter.GetUnitDescription(_units.Unit_AirFlowRate, False)
        End Get
    End Property
    Private ReadOnly Property UnitV() As String
        Get
            Return Units.UnitConverter.GetUnitDescription(_units.Unit_Velocity)
        End Get
    End Property
    Private ReadOnly Property UnitL() As String
        Get
            Return Units.UnitConverter.GetUnitDescription(_units.Unit_Length)
        End Get
    End Property
    Private ReadOnly Property Unitdb() As String
        Get
            Return Units.UnitConverter.GetUnitDescription(_units.Unit_SoundPressureLevel)
        End Get
    End Property
    Private ReadOnly Property UnitAirPD() As String
        Get
            Return Units.UnitConverter.GetUnitDescription(_units.Unit_AirPressureDrop)
        End Get
    End Property

#End Region
#Region "Implementation of IModelSpecificPanel"
    Public ReadOnly Property Title() As String Implements IModelSpecificPanel.Title
        Get
            Return SimpleLocalization.L("Model specific data", "Ειδικά δεδομένα μοντέλου")
        End Get
    End Property
    Public ReadOnly Property Icon() As String Implements IModelSpecificPanel.Icon
        Get
            ' The icon is taken from the product manager's image for this category, so it follows
            ' that mapping.
            Return VelmeMex.Products.Manager.Instance.ImageName(VelmeMex.Products.Categories.HeatingEmmiterDraw)
        End Get
    End Property
    Public ReadOnly Property HasNavigator() As Boolean Implements IModelSpecificPanel.HasNavigator
        Get
            Return False
        End Get
    End Property
    ''' <summary>
    ''' The locked argument is accepted but not used by this setter. The lock is applied only
    ''' through CurrentModel.
    ''' </summary>
    Public Property CurrentModelTable(Optional ByVal locked As Boolean = False) As VelmeMex.Products.ModelTable Implements IModelSpecificPanel.CurrentModelTable
        Get
            Return _currentTable
        End Get
        Set(ByVal value As VelmeMex.Products.ModelTable)
            ' The cast assumes the host passes an AirDiffuserTable; any other ModelTable type
            ' makes the CType fail.
            _currentTable = CType(value, AirDiffuserTable)
            ' The null-conditional read avoids creating the ribbon just to refresh one tool.
            ' Before the toolset exists, the setter stops after storing the table.
            Dim c As Tool = MyToolSet?.GetTool("OptionTechnicalData")
            If c Is Nothing Then Exit Property
            RaiseEvent UpdateVisualisedToolset(c, False)

        End Set
    End Property
    ''' <summary>
    ''' Setting this is the main refresh path. It stores the lock, shows or hides the spreadsheet
    ''' group, then either clears the chart for a null model or re-shows the current view for the
    ''' new model.
    ''' </summary>
    Public Property CurrentModel(Optional ByVal locked As Boolean = False) As VelmeMex.Products.Model Implements IModelSpecificPanel.CurrentModel
        Get
            Return _currentModel
        End Get
        Set(ByVal value As VelmeMex.Products.Model)
            Me.locked = locked
            _currentModel = CType(value, AirDiffuserModel)
            ' The spreadsheet group is shown only when a model is present and editing is allowed.
            EnableButtons(_currentModel IsNot Nothing AndAlso Not locked)


            If _currentModel Is Nothing Then
                ClearGraph()
            Else
                ' Reading ToolSet here builds the ribbon if needed. The measurement option is
                ' checked to match the remembered view, so the ribbon state agrees with the grid
                ' about to be shown.
                DirectCast(ToolSet.GetTool("OptionTechnicalData"), OptionButton).Checked = (_currentVisibleGrid = "GridTechnicalData")
                SetVisibleGridAndUpdateControlsAndVDs(_currentVisibleGrid)
                'Update for catalogNumberLabel
                If catalogNumberLabel IsNot Nothing Then
                    catalogNumberLabel.Caption = _currentModel.Name
                    Dim I As Integer

                    If CurrentModelTable IsNot Nothing Then
                        ' Position is 1-based in the caption. With the model at index 2 of 5
                        ' models, the group caption ends in "3/5". A model not in the table gives
                        ' IndexOf -1 and shows "0/5".
                        I = CurrentModelTable.Models.IndexOf(_currentModel)
                        ToolSet.GetGroup("Model").Caption = String.Format("Μοντέλο {0}/{1}", I + 1, CurrentModelTable.Models.Count)
                    End If
                    RaiseEvent UpdateVisualisedToolset(catalogNumberLabel, False)
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Order matters: _units is replaced first, then captions are relocalized, grids rebound with
    ''' the new unit descriptions, and the chart redrawn with new axis labels.
    ''' </summary>
    Public Sub UpdateUnits(ByVal Units As Units) Implements IModelSpecificPanel.UpdateUnits
        _units = Units
        Localize(Applications.Application.Current.Language)
        UpdateControls()
        UpdateGraph()
    End Sub

    ''' <summary>
    ''' Rebinds both grids from the current table and model. It does nothing until a table is set,
    ''' and it reads _currentModel without checking it, so callers set the model before calling.
    ''' </summary>
    Sub UpdateControls() Implements IModelSpecificPanel.Update
        If _currentTable IsNot Nothing Then
            With XGridTechnicalData
                ' Locking switches the grids to view-only as well as hiding the row tools.
                .Mode = If(locked, GridMode.ViewOnly, GridMode.EditEnabled)
                ' The table decides which row properties appear as columns, so different diffuser
                ' tables show different measurement sets.
                .VisibleColumns("") = _currentTable.ModelTechnicalDataVisibleProperties.ToArray()


                .AllowRowReorder = True
                ' The measurement grid is bound to the rows sorted by Q ascending, so rows appear
                ' in flow order whatever order they were added in.
                .Datasource = CType(_currentModel.TechnicalData, ExtendedList(Of AirDiffuserTechnicalDataRow)).Sort("Q", System.ComponentModel.ListSortDirection.Ascending)
                .CurrentUnits = _units.GetUnitDescriptions(True)
                .Localize(Applications.Application.Current.Language)
            End With
            With XGridConnections
                .Mode = If(locked, GridMode.ViewOnly, GridMode.EditEnabled)
                .VisibleColumns("") = _currentTable.ModelConnectionsVisibleProperties.ToArray()

                .AllowRowReorder = True
                .Datasource = _currentModel.Connections
                .CurrentUnits = _units.GetUnitDescriptions(True)
                .Localize(Applications.Application.Current.Language)
            End With

            ' For slot and linear diffusers the flow column header is replaced with a per-metre
            ' caption ending in "/m", matching the per-length x-axis used by UpdateGraph for
            ' linear models.
            If _currentTable.DiffuserType = TypeOfDiffuser.SlotDiffuser Or _currentTable.DiffuserType = TypeOfDiffuser.LinearDiffuser Then
                GridTechnicalData.DisplayLayout.Bands(0).Columns("Q").Header.Caption = String.Format("Παροχή αέρα{0}ανά m στομίου{1}(Q){2}({3})/m", vbNewLine, vbNewLine, vbNewLine, UnitAirQ)
            End If

            ' Each table-defined triple becomes a header group: A is the key whose localized text
            ' is the caption, B the member columns, C the colour.
            For Each item As TSystem.Triple(Of String, String(), Color) In _currentTable.ModelTechnicalDataGroupProperties
                AddGroup(GridTechnicalData.DisplayLayout, item.A, _Strings(item.A), item.B, item.C)
            Next
            For Each item As TSystem.Triple(Of String, String(), Color) In _currentTable.ModelConnectionsGroupProperties
                AddGroup(GridConnections.DisplayLayout, item.A, _Strings(item.A), item.B, item.C)
            Next

            ' Grid captions pair the model name with a description of the data shown.
            GridTechnicalData.Text = String.Format("{0} , {1}", _currentModel.Name, SimpleLocalization.L("Technical data from laboratory measurements", "Τεχνικά δεδομένα από εργαστηριακές μετρήσεις"))
            GridConnections.Text = String.Format("{0} , {1}", _currentModel.Name, SimpleLocalization.L("Spigots on Plenum Box", "Στρογγυλοί συνδέσμοι (spigots) στο κουτί πλήρωσης (plenum)"))

        End If
    End Sub

    ''' <summary>
    ''' Empties the chart without drawing anything new. It is used when the current model becomes
    ''' null.
    ''' </summary>
    Private Sub ClearGraph()
        If VDGraph.ActiveDocument Is Nothing Then Exit Sub

        VDGraph.ActiveDocument.Document.Model.Entities.EraseAll()
        VDGraph.ActiveDocument.Redraw(True)
    End Sub
    ''' <summary>
    ''' Redraws the 2D chart for the current model and curve type. The x-axis label depends on
    ''' whether the model is linear and the y-axis label on _currentCurveType; the chart itself
    ''' comes from ModelDrawings.GetAirDiffuserCurvesChart and is drawn into _docGraph. It exits
    ''' early when there is no model or no active document.
    ''' </summary>
    Private Sub UpdateGraph()
        If _currentModel Is Nothing Then Exit Sub
        If VDGraph.ActiveDocument Is Nothing Then Exit Sub
        VDGraph.ActiveDocument.Document.Model.Entities.EraseAll()
        VDGraph.ActiveDocument.Redraw(True)

        If _docGraph Is Nothing Then _docGraph = New Document(VDGraph)
        VDGraph.ActiveDocument.Document.Model.Entities.EraseAll()


        ' A Static local in an instance method lives once per panel instance. The toolbar,
        ' background, axis and cursor setup below therefore runs only on the first drawing and is
        ' not repeated on each redraw.
        Static SoftParametres As Boolean

        If Not SoftParametres Then
            VDGraph.BringToFront()

            toolVDGraph = Applications.WindowsForms.ToolsHandler.GetVDrawToolStrip(VDGraph.ActiveDocument)

            VDGraph.Parent.Controls.Add(toolVDGraph)
            toolVDGraph.Dock = DockStyle.Top

            VDGraph.ActiveDocument.EnableAutoGripOn = False

            VDGraph.ActiveDocument.ActiveLayOut.BkColorEx = Color.White

            VDGraph.ActiveDocument.ShowUCSAxis = False

            VDGraph.SetCustomMousePointer(New System.Windows.Forms.Cursor(Utils.GetIcon("cursors\black_arrow.png").ToBitmap.GetHicon()))
        End If
        SoftParametres = True
        Dim xText As String
        xText = String.Format("{0} (Q) [{1}]", SimpleLocalization.L("Air flow rate", "Παροχή αέρα "), UnitAirQ)
        ' Linear models plot flow per metre of diffuser, so the x label switches to q per metre.
        If _currentModel.IsLinearModel Then xText = String.Format("{0} (q) [{1}/m]", SimpleLocalization.L("Air flow per running diffuser length", "Παροχή αέρα ανά τρέχον m στομίου"), UnitAirQ)
        Dim yText As String
        yText = String.Format("{0}  (Δpt) {1}", SimpleLocalization.L("Pressure drop", "Πτώση πίεσης"), UnitAirPD)
        ' The default y label is pressure drop, which is also the fallback curve type. Each other
        ' curve type overrides it; the three throw curves differ only in the final velocity
        ' written into the label.
        Select Case _currentCurveType
            Case DiffuserCurveType.Velocity
                yText = String.Format("{0} (V) {1}", SimpleLocalization.L("Exit Air velocity", "Ταχύτητα αέρα εξόδου"), UnitV)
            Case DiffuserCurveType.NoiseLevel
                yText = String.Format("{0}   (Lwa) {1}", SimpleLocalization.L("Noise level", "Στάθμη θορύβου"), Unitdb)
            Case DiffuserCurveType.Throw_V1
                yText = String.Format("{0} V=0.2 m/s (Τ,02) {1}", SimpleLocalization.L("Throw for final velocity", "Βεληνεκές για τελική ταχύτητα"), UnitL)
            Case DiffuserCurveType.Throw_V2
                yText = String.Format("{0} V=0.3 m/s (Τ,03) {1}", SimpleLocalization.L("Throw for final velocity", "Βεληνεκές για τελική ταχύτητα"), UnitL)
            Case DiffuserCurveType.Throw_V3
                yText = String.Format("{0} V=0.5 m/s (Τ,05) {1}", SimpleLocalization.L("Throw for final velocity", "Βεληνεκές για τελική ταχύτητα"), UnitL)
        End Select
        Dim chartTitle As String
        chartTitle = "χχχχχχχ"
        Dim curvesChart As Chart
        curvesChart = ModelDrawings.GetAirDiffuserCurvesChart(_currentCurveType, _currentModel, xText, yText, chartTitle)
        ' A null chart leaves the emptied drawing, which is still zoomed and redrawn below.
        If curvesChart IsNot Nothing Then curvesChart.Draw(_docGraph)

        VDGraph.BringToFront()
        ' Zooming to extents fits whatever curves were drawn, so axis ranges that change with
        ' units or curve type stay fully in view.
        VDGraph.ActiveDocument.ZoomExtents()
        VDGraph.ActiveDocument.Redraw(True)
    End Sub

    ''' <summary>
    ''' Cancels any running VectorDraw command on the chart. Setting Capture on the action control
    ''' and then clearing it releases any mouse capture left by that command. Exceptions from these
    ''' calls are caught and ignored.
    ''' </summary>
    Public Sub EndVDAction() Implements IPanelWithVdraw.EndVDAction
        Try
            If VDGraph.ActiveDocument IsNot Nothing Then
                VDGraph.ActiveDocument.CommandAction.Cancel()
                VDGraph.ActiveDocument.ActionControl.Capture = True
                VDGraph.ActiveDocument.ActionControl.Capture = False
            End If
        Catch ex As Exception

        End Try
    End Sub

#End Region
#Region "Handling tools & actions"

#Region "Toolset"

    ''' <summary>
    ''' Toggles only the add/subtract/select row group. EnableDisableTools later decides the
    ''' individual tools and the clipboard group.
    ''' </summary>
    Private Sub EnableButtons(ByVal enabled As Boolean)
        If MyToolSet Is Nothing Then Exit Sub
        Dim ribbongroup As RibbonGroup

        ribbongroup = MyToolSet.GetGroup("GroupAddAndSutractRowAndSelectRow")
        ribbongroup.Visible = enabled
        RaiseEvent UpdateVisualisedToolset(ribbongroup, True)
    End Sub
    ''' <summary>
    ''' Enable Disable Toolbutton after SelectChange grid event
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub EnableDisableTools()
        ' Recomputes every row and clipboard tool from the lock and the visible grid's selection,
        ' then asks the host to redraw the ribbon. It runs after each handled action and after
        ' every selection change in either grid.
        If ToolSet Is Nothing Then Exit Sub
        If locked Then
            ToolSet.GetTool("Copy").Enabled = False
            ToolSet.GetTool("Cut").Enabled = False
            ToolSet.GetTool("Paste").Enabled = False


            ToolSet.GetGroup("GroupAddAndSutractRowAndSelectRow").Visible = False
            ToolSet.GetGroup("GroupClipboard").Visible = False
        Else

            ToolSet.GetGroup("GroupAddAndSutractRowAndSelectRow").Visible = True
            ToolSet.GetGroup("GroupClipboard").Visible = True

            ToolSet.GetTool("SelectAllRows").Enabled = True

            ' Copy, cut and remove need at least one selected row in the visible grid. Paste needs
            ' clipboard data of the matching format, so measurement rows cannot be pasted into the
            ' connections grid.
            If _currentVisibleGrid = "GridTechnicalData" Then
                ToolSet.GetTool("SubtractRow").Enabled = GridTechnicalData.Selected.Rows.Count > 0

                ToolSet.GetTool("Copy").Enabled = GridTechnicalData.Selected.Rows.Count() > 0
                ToolSet.GetTool("Cut").Enabled = GridTechnicalData.Selected.Rows.Count() > 0
                ToolSet.GetTool("Paste").Enabled = HaveTechnicalDataForPaste()
            Else
                ToolSet.GetTool("SubtractRow").Enabled = GridConnections.Selected.Rows.Count > 0

                ToolSet.GetTool("Copy").Enabled = GridConnections.Selected.Rows.Count() > 0
                ToolSet.GetTool("Cut").Enabled = GridConnections.Selected.Rows.Count() > 0
                ToolSet.GetTool("Paste").Enabled = HaveConnectionsForPaste()
            End If
        End If
        RaiseEvent UpdateVisualisedToolset(ToolSet.Ribbon, False)


    End Sub

    Public Event GetTool As IHasToolSet.GetToolEventHandler Implements IHasToolSet.GetTool
    Public Event UpdateVisualisedToolset As IHasToolSet.UpdateVisualisedToolsetEventHandler Implements IHasToolSet.UpdateVisualisedToolset
    Public Event DeleteRibbonGroupTools As IHasToolSet.DeleteRibbonGroupToolsEventHandler Implements IHasToolSet.DeleteRibbonGroupTools
    Public Event FocusRibbonTab As IHasToolSet.FocusRibbonTabEventHandler Implements IHasToolSet.FocusRibbonTab

    Private catalogNumberLabel As Toolsets.Label
    ''' <summary>
    ''' Builds the ribbon on first access and returns the same instance afterwards. The tab holds
    ''' four groups: model navigation with the catalog label, the measure/spigots option pair, row
    ''' tools hidden while locked, and clipboard tools.
    ''' </summary>
    Public ReadOnly Property ToolSet() As VelmeMex.WindowsForms.Toolsets.Toolset Implements Toolsets.IHasToolSet.ToolSet
        Get
            If MyToolSet Is Nothing Then
                MyToolSet = New Toolsets.Toolset(Me.Name)

                'Add tab to toolSET
                Dim tab1 As New Toolsets.RibbonTab("TabLibProducts", "")
                MyToolSet.Ribbon.AddTabs(tab1)

                'Model Group is necessary
                Dim ribbongroup As New Toolsets.RibbonGroup("Model", SimpleLocalization.L("Model", "Μοντέλο"))
                '===================================================
                '              change the model
                '===================================================

                Dim backward As String = "Common\arrow_state_blue_left.png"
                ribbongroup.AddTool(New Toolsets.Button("PreviousModel", "", "", backward, backward))

                ' The label starts with the current model name, or empty when no model is set yet.
                ' The CurrentModel setter keeps it up to date.
                Dim s As String = If(_currentModel IsNot Nothing, _currentModel.Name, "")
                'Label is optional
                catalogNumberLabel = New Toolsets.Label("CatalogNumber", s)
                ribbongroup.AddTool(catalogNumberLabel)

                Dim forward As String = "Common\arrow_state_blue_right.png"
                ribbongroup.AddTool(New Toolsets.Button("NextModel", "", "", forward, forward))

                '===================================================
                '              show measure or spigots
                '===================================================
                Dim ribbongroup1 As New Toolsets.RibbonGroup("Options", SimpleLocalization.L("Measure/Spigots", "Μετρήσεις/Σύνδεσμοι"))
                Dim filename55 As String = "Common\measure32x.png"
                Dim filename56 As String = "Drawings\dim_diameter_32.png"

                ' Both option buttons share the "CurveType" group key. The measurement button
                ' starts checked when the remembered view is the technical-data grid.
                ribbongroup1.AddTool(New Toolsets.OptionButton("OptionTechnicalData", SimpleLocalization.L("Measure", "Μετρήσεις Εργαστηρ."), "", filename55, filename55, "CurveType", , , , _currentVisibleGrid = "GridTechnicalData"))

                Dim btnOptionEnergyPerformance As New Toolsets.OptionButton("OptionConnections", SimpleLocalization.L("Spigots", "Στρογγυλοί Σύνδεσμοι"), "", filename56, filename56, "CurveType")
                ribbongroup1.AddTool(btnOptionEnergyPerformance)

                '===================================================
                '              copy/cut/paste
                '===================================================

                Dim ribbongroup2 = Toolsets.RibbonGroups.GetAddAndSubtractAndSelectRowGroup(Applications.Application.Current.Language, SimpleLocalization.L("SpreadSheet", "Λογιστικό φύλλο"))

                ribbongroup2.Visible = Not locked

                Dim ribbonGroupClipboard = Toolsets.RibbonGroups.GetClipboardGroup(Applications.Application.Current.Language, True, True, False, True)

                tab1.Groups.AddRange({ribbongroup, ribbongroup1, ribbongroup2, ribbonGroupClipboard})

            End If
            Return MyToolSet
        End Get
    End Property
    ''' <summary>
    ''' Reacts only to the option button that became checked. The matching uncheck event from the
    ''' other button carries Checked False and does nothing. Tool keys not in the map are ignored.
    ''' </summary>
    Public Sub UpdateMyToolset(ByVal ToolKey As String, ByVal e As ToolStateChangedEventArgs) Implements IHasToolSet.UpdateMyToolset
        Dim map As Dictionary(Of String, System.Action)

        map = New Dictionary(Of String, System.Action)
        map.Add("OptionTechnicalData", Sub() If CType(e, OptionButtonChangedEventArgs).Checked Then SetVisibleGridAndUpdateControlsAndVDs("GridTechnicalData"))
        map.Add("OptionConnections", Sub() If CType(e, OptionButtonChangedEventArgs).Checked Then SetVisibleGridAndUpdateControlsAndVDs("GridConnections"))


        If map.ContainsKey(ToolKey) Then map(ToolKey).Invoke()

    End Sub

#End Region

    ''' <summary>
    ''' Dispatches ribbon commands by lower-cased name. A handled command also refreshes tool states
    ''' and returns True. An unknown command returns False, so the caller can route it elsewhere.
    ''' </summary>
    Public Function Action(cmd As String, Optional arg As Object = Nothing) As Boolean Implements IReceivesActions.Action
        cmd = cmd.ToLowerInvariant
        Dim map As Dictionary(Of String, System.Action)
        map = New Dictionary(Of String, System.Action)
        map.Add("addrow", Sub() AddRow())
        map.Add("subtractrow", Sub() RemoveSelectedRows())
        map.Add("selectallrows", Sub() SelectAllRows())


        map.Add("nextmodel", AddressOf NextModel)
        map.Add("previousmodel", AddressOf PreviousModel)

        ' Export, column autofit and the row tools act on whichever grid is currently visible.
        map.Add("exportexcel", Sub() ExportDBGridToExcel(If(_currentVisibleGrid = "GridTechnicalData", GridTechnicalData, GridConnections), ""))

        map.Add("copy", Sub() ClipboardCopy(False))
        map.Add("cut", Sub() ClipboardCopy(True))
        map.Add("paste", AddressOf ClipboardPaste)

        map.Add("columnautofit", Sub() Call If(_currentVisibleGrid = "GridTechnicalData", GridTechnicalData, GridConnections).DisplayLayout.PerformAutoResizeColumns(False, PerformAutoSizeType.None))


        If map.ContainsKey(cmd) Then
            map(cmd).Invoke()
            EnableDisableTools()
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Appends one row to the visible grid's list through an undoable command; it does nothing when
    ''' locked. A new measurement row takes its Q from the existing rows, and a new connection
    ''' copies the last connection's placement, shifted along X.
    ''' </summary>
    Private Sub AddRow()
        If locked Then Exit Sub
        If _currentVisibleGrid = "GridTechnicalData" Then

            Dim data As New AirDiffuserTechnicalDataRow

            ' The next Q is the last row's Q plus the last step. No rows gives 100 + 0 = 100. One
            ' row gives 100 + 100 = 200, whatever that row's Q is. With rows ending in Q 300 and
            ' 400, the step is |400 - 300| = 100, so the new row gets 500.
            Dim lastQ As Double = 100, deltaQ As Double = 0

            If _currentModel.TechnicalData.Count = 1 Then
                deltaQ = 100
            ElseIf _currentModel.TechnicalData.Count > 1 Then
                lastQ = _currentModel.TechnicalData.LastItem.Q
                Dim p1 As Double = _currentModel.TechnicalData.Last.Q, p2 As Double = _currentModel.TechnicalData.ToList(_currentModel.TechnicalData.Count - 2).Q
                deltaQ = System.Math.Abs(p1 - p2)
            End If
            data.Q = lastQ + deltaQ


            Dim cmd = GetCommand({UndoableChange.AddToList(data, _currentModel.TechnicalData)}, "row added to TechnicalData")
            RaiseEvent DataChanged(cmd, Me)

        Else

            ' LastItem is Nothing for an empty list. The defaults then apply: side None, position
            ' (0, 0, 50), DN 100.
            Dim lastConnection As VelmeMex.Piping.Products.ModelConnection = _currentModel.Connections.LastItem

            Dim side As VelmeMex.Piping.Products.ModelConnection.Sides = VelmeMex.Piping.Products.ModelConnection.Sides.None
            Dim x As Double = 0, y As Double = 0, z As Double = 50
            Dim dn As Integer = 100


            If lastConnection IsNot Nothing Then
                side = lastConnection.Side
                ' Each new spigot keeps the previous side, Y and Z and sits 500 further along X. A
                ' previous connection with a DN_Enum of 0 or less keeps the default DN of 100.
                x = lastConnection.X + 500
                y = lastConnection.Y
                z = lastConnection.Z
                If lastConnection.DN_Enum > 0 Then dn = lastConnection.DN_Enum
            End If

            Dim model As New VelmeMex.Piping.Products.ModelConnection(side, x, y, z, dn)


            Dim cmd = GetCommand({UndoableChange.AddToList(model, _currentModel.Connections)}, "row added to Connections")
            RaiseEvent DataChanged(cmd, Me)

            ' The 3D sketch is rebuilt straight after the command is raised, in the stored render
            ' mode.
            Heating.Sketches.Util.Update3DDrawing(_currentModel, VD3DModel, False, _RenderMode)
        End If


    End Sub
    ''' <summary>
    ''' Removes all selected rows of the visible grid in one undoable command; it does nothing when
    ''' locked or when nothing is selected. The removed objects are taken from each grid row's
    ''' ListObject.
    ''' </summary>
    Private Sub RemoveSelectedRows()
        If locked Then Exit Sub
        If _currentVisibleGrid = "GridTechnicalData" Then
            If Me.GridTechnicalData.Selected.Rows.Count = 0 Then Exit Sub

            Dim selectedNodes = (From r As UltraGridRow In GridTechnicalData.Selected.Rows Select CType(r.ListObject, AirDiffuserTechnicalDataRow)).ToList

            Dim cmd = GetCommand(UndoableChange.RemoveFromList(_currentModel.TechnicalData, selectedNodes), "rows removed from TechnicalData")

            RaiseEvent DataChanged(cmd, Me)
        Else
            If Me.GridConnections.Selected.Rows.Count = 0 Then Exit Sub

            Dim selectedConnections = (From r As UltraGridRow In GridConnections.Selected.Rows Select CType(r.ListObject, Piping.Products.ModelConnection)).ToList

            Dim cmd = GetCommand(UndoableChange.RemoveFromList(_currentModel.Connections, selectedConnections), "rows removed from Connections")

            RaiseEvent DataChanged(cmd, Me)
        End If

    End Sub
    ''' <summary>
    ''' Selects every row of the visible grid. Selection changes then trigger EnableDisableTools
    ''' through the AfterSelectChange handlers.
    ''' </summary>
    Private Sub SelectAllRows()
        If locked Then Exit Sub
        If _currentVisibleGrid = "GridTechnicalData" Then
            GridTechnicalData.Rows.ToList.ForEach(Sub(r) r.Selected = True)
        Else
            GridConnections.Rows.ToList.ForEach(Sub(r) r.Selected = True)
        End If
    End Sub
    ''' <summary>
    ''' Moves one model forward and keeps the current lock. At the last model nothing happens. A
    ''' current model missing from the table gives IndexOf -1, which is below Count - 1, so it jumps
    ''' to the first model.
    ''' </summary>
    Private Sub NextModel()
        Dim index As Integer = CurrentModelTable.Models.IndexOf(CurrentModel)
        If index < CurrentModelTable.Models.Count - 1 Then
            CurrentModel(locked) = CurrentModelTable.Models(index + 1)
        End If
    End Sub
    ''' <summary>
    ''' Moves one model back and keeps the current lock. At the first model, or when the current
    ''' model is not found (index -1), nothing happens.
    ''' </summary>
    Private Sub PreviousModel()
        Dim index As Integer = CurrentModelTable.Models.IndexOf(CurrentModel)
        If index > 0 Then
            CurrentModel(locked) = CurrentModelTable.Models(index - 1)
        End If
    End Sub
    ''' <summary>
    ''' Wraps changes into a command that rebinds the grid after it runs and after undo or redo.
    ''' Which grid is rebound is fixed when the command is built, but the lambdas read _currentModel
    ''' when they run, so a later model switch changes which model's list gets bound.
    ''' </summary>
    Private Function GetCommand(ByVal changes As IEnumerable(Of UndoableChange), ByVal description As String) As Undo.Command
        Dim cmd As New Undo.Command(changes.ToList, description)
        If _currentVisibleGrid = "GridTechnicalData" Then
            cmd.AfterDo = Sub() GridTechnicalData.DataSource = _currentModel.TechnicalData
            cmd.AfterUndoOrRedo = Sub(o) GridTechnicalData.DataSource = _currentModel.TechnicalData
        Else
            cmd.AfterDo = Sub() GridConnections.DataSource = _currentModel.Connections
            cmd.AfterUndoOrRedo = Sub(o) GridConnections.DataSource = _currentModel.Connections
        End If
        Return cmd
    End Function
    ''' <summary>
    ''' Serializes the selected row objects to XML under a named clipboard format. With lcut True it
    ''' also raises a removal command for the same rows. The format names must match those used by
    ''' ClipboardPaste and the HaveXForPaste checks.
    ''' </summary>
    Private Sub ClipboardCopy(ByVal lcut As Boolean)
        If locked Then Exit Sub
        If _currentVisibleGrid = "GridTechnicalData" Then
            If Me.GridTechnicalData.Selected.Rows.Count = 0 Then Exit Sub

            Dim selectedNodes = (From r As UltraGridRow In GridTechnicalData.Selected.Rows Select CType(r.ListObject, AirDiffuserTechnicalDataRow)).ToList

            Dim data As String = XMLSerializer.Serialize(selectedNodes)

            WindowsForms.Util.ClipboardSetData("AirDiffuserTerchnicalDataRows", data)

            If lcut Then

                Dim cmd = GetCommand(UndoableChange.RemoveFromList(_currentModel.TechnicalData, selectedNodes), "TechnicalDataRow cutted from model")

                RaiseEvent DataChanged(cmd, Me)

            End If
        Else


            If Me.GridConnections.Selected.Rows.Count = 0 Then Exit Sub

            Dim selectedConnections = (From r As UltraGridRow In GridConnections.Selected.Rows Select CType(r.ListObject, Piping.Products.ModelConnection)).ToList

            Dim data As String = XMLSerializer.Serialize(selectedConnections)

            WindowsForms.Util.ClipboardSetData("AirDiffuserModelConnections", data)

            If lcut Then

                Dim cmd = GetCommand(UndoableChange.RemoveFromList(_currentModel.Connections, selectedConnections), "Connections cutted from model")

                RaiseEvent DataChanged(cmd, Me)

            End If
        End If
    End Sub
    ''' <summary>
    ''' Reads the clipboard format that matches the visible grid, deserializes the rows and appends
    ''' them all in one command, so a single undo removes the whole paste. It then refreshes the
    ''' view. Any exception shows a message box instead of propagating.
    ''' </summary>
    Private Sub ClipboardPaste()
        If locked Then Exit Sub
        Try
            If _currentModel Is Nothing Then Exit Sub

            If _currentVisibleGrid = "GridTechnicalData" Then

                Dim ClipData As String = WindowsForms.Util.ClipboardGetData("AirDiffuserTerchnicalDataRows").ToString

                ' Empty or whitespace clipboard text means there is nothing to paste.
                If String.IsNullOrWhiteSpace(ClipData) Then Exit Sub

                Dim ds As New XMLDeserializer

                Dim dataRows As IList(Of Util.AirDiffuserTechnicalDataRow) = ds.DeserializeAsList(Of Util.AirDiffuserTechnicalDataRow)(ClipData)


                ' Each pasted row gets a fresh guid, so pasting the same data twice, or back into
                ' its source model, does not produce rows with the same identifier.
                dataRows.ToList.ForEach(Sub(p) p.guid = Guid.NewGuid)

                Dim changes As List(Of UndoableChange) = (From p As AirDiffuserTechnicalDataRow In dataRows Select UndoableChange.AddToList(p, _currentModel.TechnicalData)).ToList

                ' This command has no AfterDo rebinding. The CurrentModel reassignment at the end
                ' of the method refreshes the grids instead.
                Dim pasteCmd = New Command(changes, String.Format("Paste TechnicalData rows to {0}", _currentModel.Name))

                RaiseEvent DataChanged(pasteCmd, Me)
            Else

                Dim ClipData As String = WindowsForms.Util.ClipboardGetData("AirDiffuserModelConnections").ToString

                If String.IsNullOrWhiteSpace(ClipData) Then Exit Sub

                Dim ds As New XMLDeserializer

                Dim connectionRows As IList(Of Piping.Products.ModelConnection) = ds.DeserializeAsList(Of Piping.Products.ModelConnection)(ClipData)


                connectionRows.ToList.ForEach(Sub(p) p.guid = Guid.NewGuid)

                Dim changes As List(Of UndoableChange) = (From p As Piping.Products.ModelConnection In connectionRows Select UndoableChange.AddToList(p, _currentModel.Connections)).ToList

                Dim pasteCmd = New Command(changes, String.Format("Paste Connections rows to {0}", _currentModel.Name))

                RaiseEvent DataChanged(pasteCmd, Me)

            End If

            ' Reassigning the same model runs the setter's full refresh of grids, chart and 3D
            ' view with the current lock.
            CurrentModel(locked) = _currentModel

        Catch ex As Exception
            MsgBox("Unknown error during pasting of TechnicalData rows")
        End Try
    End Sub
    Private Function HaveTechnicalDataForPaste() As Boolean
        Return WindowsForms.Util.ClipboardContainsData("AirDiffuserTerchnicalDataRows")
    End Function
    Private Function HaveConnectionsForPaste() As Boolean
        Return WindowsForms.Util.ClipboardContainsData("AirDiffuserModelConnections")
    End Function

#End Region
#Region "handle all events tool & actions"
    Public Sub ProcessKeyStroke(ByVal lAlt As Boolean, ByVal lCtrl As Boolean, ByVal lShift As Boolean, ByVal KeyCode As System.Windows.Forms.Keys) Implements WindowsForms.IReceivesActions.ProcessKeyStroke
    End Sub


    ''' <summary>
    ''' The wireframe, hide and render buttons set the document's render mode, store the matching
    ''' _RenderMode and rebuild the sketch in that mode. Any other button is passed with its Tag
    ''' document to the generic VectorDraw tool handler. Senders that are not ToolStripButtons are
    ''' ignored.
    ''' </summary>
    Private Sub VD3DToolstrip2Click(ByVal sender As Object, ByVal e As EventArgs)
        If sender.GetType Is GetType(ToolStripButton) Then
            Dim button As ToolStripButton = sender
            Dim doc As vdDocument = button.Tag
            Select Case button.Name.ToLowerInvariant
                Case "wireframe" : VD3DModel.ActiveDocument.RenderMode = vdRender.Mode.Wire2d : _RenderMode = Drawings.ViewTypes3D.Wireframe : Heating.Sketches.Util.Update3DDrawing(_currentModel, VD3DModel, False, _RenderMode)
                Case "hide" : VD3DModel.ActiveDocument.RenderMode = vdRender.Mode.Hide : _RenderMode = Drawings.ViewTypes3D.Hide : Heating.Sketches.Util.Update3DDrawing(_currentModel, VD3DModel, False, _RenderMode)
                Case "render" : VD3DModel.ActiveDocument.RenderMode = vdRender.Mode.Render : _RenderMode = Drawings.ViewTypes3D.Render : Heating.Sketches.Util.Update3DDrawing(_currentModel, VD3DModel, False, _RenderMode)
                Case Else : VelmeMex.Applications.WindowsForms.ToolsHandler.VDrawToolAction(button.Name, doc)
            End Select
        End If
    End Sub
    ''' <summary>
    ''' The Side and DNViewValue cells get their dropdown lists when activated, using the value
    ''' lists built in InitiateDBGridConnections. Nothing is attached when the active row has no
    ''' connection object behind it.
    ''' </summary>
    Private Sub GridConnections_BeforeCellActivate(ByVal sender As Object, ByVal e As CancelableCellEventArgs) Handles GridConnections.BeforeCellActivate
        If CType(GridConnections.ActiveRow.ListObject, Piping.Products.ModelConnection) Is Nothing Then Exit Sub

        If e.Cell.Column.Key = "Side" Then
            e.Cell.ValueList = GridConnections.DisplayLayout.ValueLists("DNSides")
        ElseIf e.Cell.Column.Key = "DNViewValue" Then
            e.Cell.ValueList = GridConnections.DisplayLayout.ValueLists("AlumSpiralODList")
        End If

    End Sub

    Private Sub GridConnections_AfterSelectChange(ByVal sender As Object, ByVal e As AfterSelectChangeEventArgs) Handles GridConnections.AfterSelectChange
        EnableDisableTools()
    End Sub

    ''' <summary>
    ''' Only edits to placement or diameter columns rebuild the 3D sketch. lRenderNow is never
    ''' assigned, so False is passed.
    ''' </summary>
    Private Sub GridConnections_AfterCellUpdate(ByVal sender As Object, ByVal e As CellEventArgs) Handles GridConnections.AfterCellUpdate
        Select Case e.Cell.Column.Key.ToLowerInvariant
            Case "side", "x", "y", "z", "dnviewvalue"
                Dim lRenderNow As Boolean
                Call Heating.Sketches.Util.Update3DDrawing(_currentModel, VD3DModel, lRenderNow, _RenderMode)
        End Select
    End Sub
    ''' <summary>
    ''' A click on a measurement cell or column header switches the chart to that column's curve. A
    ''' cell hit takes precedence over a header hit, and the chart is redrawn only when the curve
    ''' type actually changes.
    ''' </summary>
    Private Sub ultraGrid_MouseClick(ByVal sender As Object, ByVal e As EventArgs) Handles GridTechnicalData.Click

        Dim locations = GetElementsAncestorListFromPoint(CType(sender, UltraGrid), CType(e, MouseEventArgs).Location)

        Dim cellElement = locations.OfType(Of CellUIElement)().FirstOrDefault

        If cellElement IsNot Nothing Then
            Dim newDiffuserCurveType As DiffuserCurveType = getAirDiffuserCurveTypeFromColumnkey(cellElement.Column.Key)
            If newDiffuserCurveType <> _currentCurveType Then SetCurveTypeAndUpdateGraph(newDiffuserCurveType)
        Else
            Dim headerElement = locations.OfType(Of HeaderUIElement)().FirstOrDefault
            If headerElement IsNot Nothing Then
                Dim newDiffuserCurveType As DiffuserCurveType = getAirDiffuserCurveTypeFromColumnkey(headerElement.Header.Column.Key)
                If newDiffuserCurveType <> _currentCurveType Then SetCurveTypeAndUpdateGraph(newDiffuserCurveType)
            End If
        End If

    End Sub

    Private Sub GridTechnicalData_AfterSelectChange(ByVal sender As Object, ByVal e As AfterSelectChangeEventArgs) Handles GridTechnicalData.AfterSelectChange
        EnableDisableTools()
    End Sub


#Region "vectordraw "
    Private Sub VDGraph_vdMouseMove(ByVal e As System.Windows.Forms.MouseEventArgs, ByRef cancel As Boolean)
        If TypeOf _VDGraph.ActiveDocument.ActiveLayOut.ActiveAction Is VectorDraw.Professional.Actions.ActionManager Then
            With CType(VDGraph.ActiveDocument.ActiveLayOut.ActiveAction, VectorDraw.Professional.Actions.ActionManager)
            End With
        End If
    End Sub
#End Region


#Region "other controls"

    ''' <summary>
    ''' The chart is redrawn each time the panel becomes visible.
    ''' </summary>
    Private Sub Me_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        If Me.Visible Then UpdateGraph()
    End Sub

    Private Sub LabelSource_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LabelSource.LinkClicked
        If String.IsNullOrWhiteSpace(LabelSource.Text) Then Exit Sub
    End Sub

#End Region

    ''' <summary>
    ''' Forwards the command with the originating control as sender, then redraws the chart, since a
    ''' changed property may alter the curves.
    ''' </summary>
    Private Sub _xControls_ControlChangedData(sender As WindowsForms.XControl, cmd As Undo.Command) Handles XControls.ControlChangedData
        RaiseEvent DataChanged(cmd, sender)
        UpdateGraph()
    End Sub


#End Region
#Region "switch curve panels / curve types"

    ''' <summary>
    ''' The curve type is stored even when no model is set, so the chosen curve is used once a model
    ''' arrives.
    ''' </summary>
    Private Sub SetCurveTypeAndUpdateGraph(ByVal curveType As DiffuserCurveType)
        _currentCurveType = curveType
        If _currentModel Is Nothing Then Exit Sub
        UpdateGraph()
    End Sub
    ''' <summary>
    ''' Shows one grid together with its drawing, measurements with the 2D chart and connections
    ''' with the 3D model, hiding the others first. The choice is stored and the visibility updated
    ''' even without a model. A model is needed for the rebinding, chart redraw and 3D rebuild that
    ''' follow.
    ''' </summary>
    Private Sub SetVisibleGridAndUpdateControlsAndVDs(ByVal gridName As String)
        _currentVisibleGrid = gridName
        GridTechnicalData.Visible = False
        GridConnections.Visible = False

        pnlVDGraph.Visible = False
        pnlVD3DModel.Visible = False

        If _currentVisibleGrid = "GridTechnicalData" Then
            GridTechnicalData.Visible = True
            pnlVDGraph.Visible = True
        Else
            GridConnections.Visible = True
            pnlVD3DModel.Visible = True
        End If
        If _currentModel Is Nothing Then Exit Sub

        UpdateControls()
        UpdateGraph()

        Dim lRenderNow As Boolean
        ' lRenderNow is never assigned, so the 3D rebuild is requested with False and the stored
        ' render mode.
        Call Heating.Sketches.Util.Update3DDrawing(_currentModel, VD3DModel, lRenderNow, _RenderMode)
    End Sub

#End Region

End Class
End Namespace
