Imports System.ComponentModel
Imports System.Drawing
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid
Imports VelmeMex.DataTypes
Imports VelmeMex.Reflection
Imports VelmeMex.StringFunctions
Imports VelmeMex.Undo
Imports VelmeMex.WindowsForms.Infragistics
Imports VelmeMex.Localization
Imports VelmeMex.WindowsForms.XControls
Imports System.Windows.Forms

Partial Public Class XGrid
    Inherits XControl
    Implements IEdits
    Implements IUIElementDrawFilter

    Public Event ChangedData As IEdits.ChangedDataEventHandler Implements IEdits.ChangedData
    Public Event RightClick As XControls.ILocalizable.RightClickEventHandler

    Public Delegate Sub GridDragDrop(sender As Object, e As System.Windows.Forms.DragEventArgs)


    Public Delegate Sub InitiateGridLayout(layout As UltraGridLayout)
    Public Sub SetInitiateGridMethod(method As InitiateGridLayout)
        InitiateGrid = method
    End Sub
    Private InitiateGrid As InitiateGridLayout

    Private WithEvents _Grid As UltraGridBase
    Public Property Mode As Infragistics.Grids.GridMode
        Get
            Return _Mode
        End Get
        Set(value As Infragistics.Grids.GridMode)
            '' Feb 2021 Added support for other grid controls, mainly the data grid
            '---------------------------------------------------------------------------
            _Mode = value
            ' Handlers are attached only to an UltraGrid; any other grid only gets the display
            ' layout for the new mode.
            If TypeOf _Grid Is UltraGrid Then
                '----------------------------------------
                '' First do some cleanup
                '----------------------------------------
                Infragistics.Grids.RemoveGridCommonHandlers(_Grid)
                If _Mode = Infragistics.Grids.GridMode.Editor Or _Mode = Infragistics.Grids.GridMode.ColumnConfigurator Or
                    _Mode = Infragistics.Grids.GridMode.Selecter Or _Mode = Infragistics.Grids.GridMode.DataManipulator Then
                    '' Editor or ColumnConfigurator or Selecter or DataGrid
                    '----------------------------------------------------------------------
                    Infragistics.Grids.AddGridCommonHandlers(_Grid)
                End If
            End If
            '' some listeners require refresh
            Infragistics.Grids.InitiateDisplayLayout(_Grid.DisplayLayout, _Mode)
        End Set
    End Property
    Public Property ShowSymbols As Boolean = True

    ''' <summary>
    ''' Constructor for UltraGrid with Infragistics Styling.
    ''' </summary>
    ''' <param name="grid">UltraGrid to initialize</param>
    ''' <param name="gridMode">Grid mode (Selecter, Editor or Configurator)</param>
    ''' <param name="language">Language</param>
    ''' <param name="translations">Dictionary containing the translations of the (key, value) datagrid column names</param>
    ''' <param name="resourceBaseName">Resource base name for grid header (and tooltip) translations</param>
    ''' <param name="visibleColumns">Visible columns in grid</param>
    Public Sub New(ByVal grid As UltraGrid,
              ByVal gridMode As Infragistics.Grids.GridMode,
              ByVal language As String,
              ByVal translations As Dictionary(Of String, Dictionary(Of String, String)),
              ByVal resourceBaseName As String,
              Optional visibleColumns() As String = Nothing,
              Optional maxBandDepth As Integer = 1)

        _ResourceBaseName = resourceBaseName
        _Grid = grid
        _Mode = gridMode
        _Language = language
        _Translations = translations
        If _Translations Is Nothing OrElse _Translations.Count = 0 Then
            ' GetCallingAssembly is evaluated here, so the resources must be embedded in the
            ' assembly that calls this constructor. The resource manager is created only when
            ' no translations are given.
            _resourceManager = EmbeddedResources.GetResourceManager(System.Reflection.Assembly.GetCallingAssembly, resourceBaseName, language)
        End If
        ' Me("") sets the first band's visible columns. Nothing there means every column is
        ' shown when the layout initializes.
        Me("") = visibleColumns
        Me.MaxBandDepth = maxBandDepth

        InitializeAuxColumns()

        AddHandler grid.InitializeLayout, AddressOf _Grid_InitializeLayout
        AddHandler grid.InitializeRow, AddressOf _Grid_InitializeRow


        '' grid can be updated, add listeners
        '------------------------------------------
        Select Case _Mode
            Case Infragistics.Grids.GridMode.DataManipulator, Infragistics.Grids.GridMode.Selecter, Infragistics.Grids.GridMode.Editor
                ' Removing first keeps the common handlers from being attached twice.
                Infragistics.Grids.RemoveGridCommonHandlers(grid)
                Infragistics.Grids.AddGridCommonHandlers(grid) 'GridKeyDown, GridInitializeLayout and GridInitializeRow methods available in Infragistics
                AddUndoHandlers()
        End Select

    End Sub

    ''' <summary>
    ''' Kinds of grid by where their rows are edited.
    ''' </summary>
    Public Enum GridKind
        ''' <summary>The grid's own cells are where values are edited (the mode decides whether they may be).</summary>
        Normal
        ''' <summary>A row is edited in a window its owner opens (an edit button, a menu): a click selects the row.</summary>
        WithOpenEditWindow
    End Enum

    ''' <summary>
    ''' Where the rows are edited; set by the constructor that takes a kind.
    ''' </summary>
    Public ReadOnly Property Kind As GridKind = GridKind.Normal

    ''' <summary>
    ''' Constructor for UltraGrid with Infragistics Styling, for a grid of one band of the given kind.
    ''' </summary>
    ''' <param name="kind">WithOpenEditWindow: a click on a cell selects its row, which the owner edits in its own window</param>
    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>
    Public Sub New(ByVal grid As UltraGrid,
              ByVal gridMode As Infragistics.Grids.GridMode,
              ByVal language As String,
              ByVal translations As Dictionary(Of String, Dictionary(Of String, String)),
              ByVal resourceBaseName As String,
              ByVal visibleColumns() As String,
              ByVal kind As GridKind)
        Me.New(grid, gridMode, language, translations, resourceBaseName, visibleColumns, 1)
        ' The resources are the caller's, as in the constructor above.
        If _resourceManager IsNot Nothing Then _resourceManager = EmbeddedResources.GetResourceManager(System.Reflection.Assembly.GetCallingAssembly, resourceBaseName, language)
        _Kind = kind
    End Sub

    ''' <summary>
    ''' Constructor for UltraGrid with Infragistics Styling.
    ''' </summary>
    ''' <param name="grid">Ultragrid</param>
    ''' <param name="gridMode">Grid mode</param>
    ''' <param name="language">Language (eg "fr-BE", "EN-US")</param>
    ''' <param name="resourceManager">Resource manager with translations for grid header (and tooltip)</param>
    ''' <param name="visibleColumns">Columns that are visible in the grid</param>
    ''' <param name="maxBandDepth">Max band depth (1: no bands, only columns</param>
    Public Sub New(ByVal grid As UltraGrid,
              ByVal gridMode As Infragistics.Grids.GridMode,
              ByVal language As String,
              ByVal resourceManager As System.Resources.ResourceManager,
              Optional visibleColumns() As String = Nothing,
              Optional maxBandDepth As Integer = 1)

        _ResourceBaseName = ResourceBaseName
        _Grid = grid
        _Mode = gridMode
        _Language = language
        _resourceManager = resourceManager
        Me("") = visibleColumns
        Me.MaxBandDepth = maxBandDepth

        InitializeAuxColumns()

        AddHandler grid.InitializeLayout, AddressOf _Grid_InitializeLayout
        AddHandler grid.InitializeRow, AddressOf _Grid_InitializeRow


        '' grid can be updated, add listeners
        '-----------------------------------------
        Select Case _Mode
            Case Infragistics.Grids.GridMode.DataManipulator, Infragistics.Grids.GridMode.Selecter, Infragistics.Grids.GridMode.Editor
                Infragistics.Grids.RemoveGridCommonHandlers(grid)
                Infragistics.Grids.AddGridCommonHandlers(grid) 'GridKeyDown, GridInitializeLayout and GridInitializeRow methods available in Infragistics
                AddUndoHandlers()
        End Select

    End Sub


    ''' <summary>
    ''' Constructor for UltraGrid with Infragistics Styling whose columns sort as sortedBy says.
    ''' </summary>
    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>
    Public Sub New(ByVal grid As UltraGrid,
              ByVal gridMode As Infragistics.Grids.GridMode,
              ByVal language As String,
              ByVal translations As Dictionary(Of String, Dictionary(Of String, String)),
              ByVal resourceBaseName As String,
              visibleColumns() As String,
              sortedBy As Infragistics.Grids.SortedBy)
        Me.New(grid, gridMode, language, translations, resourceBaseName, visibleColumns)
        ' The resources are the caller's, as in the constructor above.
        If _resourceManager IsNot Nothing Then _resourceManager = EmbeddedResources.GetResourceManager(System.Reflection.Assembly.GetCallingAssembly, resourceBaseName, language)
        _SortedBy = sortedBy
    End Sub
    Private _SortedBy As Infragistics.Grids.SortedBy?

    '' Deprecated
    Public Sub New(ByVal Grid As UltraGrid,
                   ByVal GridMode As Infragistics.Grids.GridMode,
                   ByVal Datasource As Object,
                   ByVal Language As String,
                   ByVal Translations As Dictionary(Of String, Dictionary(Of String, String)),
                   ByVal ResourceBaseName As String,
                   Optional VisibleColumns() As String = Nothing,
                   Optional MaxBandDepth As Integer = 1)


        _ResourceBaseName = ResourceBaseName
        _Grid = Grid
        _Mode = GridMode
        _Translations = Translations
        If _Translations Is Nothing OrElse _Translations.Count = 0 Then
            _resourceManager = EmbeddedResources.GetResourceManager(System.Reflection.Assembly.GetCallingAssembly, ResourceBaseName, Language)
        End If
        Me("") = VisibleColumns
        Me.MaxBandDepth = MaxBandDepth

        AddHandler Grid.InitializeLayout, AddressOf _Grid_InitializeLayout
        AddHandler Grid.InitializeRow, AddressOf _Grid_InitializeRow

        Select Case _Mode
            Case Infragistics.Grids.GridMode.DataManipulator, Infragistics.Grids.GridMode.Selecter, Infragistics.Grids.GridMode.Editor
                '' grid can be updated, add listeners
                '------------------------------------------
                Infragistics.Grids.RemoveGridCommonHandlers(Grid)
                Infragistics.Grids.AddGridCommonHandlers(Grid) 'GridKeyDown, GridInitializeLayout and GridInitializeRow methods available in Infragistics
                AddUndoHandlers()
        End Select

        ' _Language must be set before Datasource, whose setter localizes the headers with it
        ' on the first binding.
        _Language = Language

        '' Now set datasource
        '----------------------
        Me.Datasource = Datasource

    End Sub


    ''' <summary>
    ''' Constructor for UltraGrid with visible columns per band.
    ''' </summary>
    ''' <param name="VisibleColumns">Columns visible in the grid</param>
    Public Sub New(ByVal Grid As UltraGrid,
                   ByVal GridMode As Infragistics.Grids.GridMode,
                   ByVal Language As String,
                   ByVal Translations As Dictionary(Of String, Dictionary(Of String, String)),
                   ByVal ResourceBaseName As String,
                   ByVal VisibleColumns As Dictionary(Of String, String()),
                   ByVal MaxBandDepth As Integer)

        _ResourceBaseName = ResourceBaseName
        _Grid = Grid
        _Mode = GridMode
        _Translations = Translations
        If _Translations Is Nothing OrElse _Translations.Count = 0 Then
            _resourceManager = EmbeddedResources.GetResourceManager(System.Reflection.Assembly.GetCallingAssembly, ResourceBaseName, Language)
        End If
        ' This overload replaces the whole dictionary: key "" for the first band, band keys
        ' for the others.
        _VisibleColumns = VisibleColumns
        Me.MaxBandDepth = MaxBandDepth

        AddHandler Grid.InitializeLayout, AddressOf _Grid_InitializeLayout
        AddHandler Grid.InitializeRow, AddressOf _Grid_InitializeRow

        SetGridMode(GridMode, Grid)

        _Language = Language

    End Sub


    ''' <summary>
    ''' Creator of initialized empty grid.
    ''' Columns can be added, removed or hidden/unhidden on the grid,
    ''' localization can be added if required by implementing a langauge dependent datasource object.
    ''' Any further specification can by added in a layoutInitializer that will overwrite the default initialization.
    '''      Grid = UltraGrid
    '''      Gridmode = Selecter, Editor or ColumnConfigurator
    '''      <Grid>.SetResourceBaseName = resourcebasename for column name translations OR in row object define methods
    '''         in <row object>.ColumnNames (returns value of column names) and <row object>.ColumnNames_tooltip (returns value for column tooltips)
    '''      <Grid>.VisibleColumns = (list) of default visible columns if this is the first time the grid is shown, else visible columns are retrieved from settings file
    ''' <param name="grid">Ultragrid to initialize</param>
    ''' <param name="gridMode">Gridmode of grid (Basic or Editor)</param>
    ''' <param name="layoutInitializer">Method that initializes the grid layout</param>
    ''' </summary>
    Public Sub New(ByVal grid As UltraGrid,
                   ByVal gridMode As Infragistics.Grids.GridMode,
                   Optional layoutInitializer As InitializeLayoutEventHandler = Nothing,
                   Optional rowInitializer As InitializeRowEventHandler = Nothing)

        Me._Grid = grid
        SetGridMode(gridMode, grid)

        AddHandler grid.InitializeLayout, layoutInitializer
        AddHandler grid.InitializeRow, rowInitializer

    End Sub

    Private Sub SetGridMode(mode As Infragistics.Grids.GridMode, grid As UltraGrid)
        _Mode = mode
        Select Case _Mode
            Case Infragistics.Grids.GridMode.DataManipulator, Infragistics.Grids.GridMode.Selecter, Infragistics.Grids.GridMode.Editor
                '' grid can be updated, add listeners
                '------------------------------------------
                Infragistics.Grids.RemoveGridCommonHandlers(grid)
                Infragistics.Grids.AddGridCommonHandlers(grid) 'GridKeyDown, GridInitializeLayout and GridInitializeRow methods available in Infragistics
                AddUndoHandlers()
        End Select
    End Sub
    Public Property ResourceBaseName As String
        '' only used to get the localization resource
        '' Only the first 2 parts of the namespace should be used
        '' no extras !!
        '-----------------------------------------------------------------
        Get
            Return _ResourceBaseName
        End Get
        Set(value As String)
            _ResourceBaseName = value
        End Set
    End Property

    Public Property Datasource As Object
        Get
            Return _DataSource
        End Get
        Set(value As Object)
            _DataSource = value

            '' new datasource so columns need to be initialized again
            '-----------------------------------------------------------
            _FirstInit = False
            ' _FirstInit is True only when the grid had no data source before, so headers are
            ' localized on the first binding only; later rebinds keep their captions.
            If _Grid.DataSource Is Nothing Then _FirstInit = True
            InitializeAuxColumns()

            ' Binding comes before SetColumnUnitsAndSymbols and ToggleEmptyColumns, because
            ' both read the grid rows.
            _Grid.DataSource = value

            '' get column units
            '-------------------------
            SetColumnUnitsAndSymbols()
            ToggleEmptyColumns()
            If _FirstInit Then Localize(_Language)

        End Set
    End Property
    Private _FirstInit As Boolean = False

    Public ReadOnly Property HiddenColumnsIfAllRowsEmpty As New List(Of String)
    Public Property CurrentUnits As Dictionary(Of Integer, String)

    Private Sub SetColumnUnitsAndSymbols()
        '' Column symbol: unit symbol
        '------------------------------------------------------------
        '' Note: column units will only be obtained if values in displayed columns have units 
        '        that are standardized in EUnit (otherwise column unit with name of property is returned)
        '------------------------------------------------------------------------------------------------
        '' Note: column symbols will only be obtained if schemainfo symbols are defined
        '---------------------------------------------------------------------------------
        If _DataSource Is Nothing Then Exit Sub
        ' _ColumnUnits is the backing field of the ColumnUnits property, so a dictionary set
        ' by a caller is cleared and refilled here.
        If _ColumnUnits Is Nothing Then _ColumnUnits = New Dictionary(Of String, String)
        _ColumnUnits.Clear()
        If _ColumnSymbols Is Nothing Then _ColumnSymbols = New Dictionary(Of String, String)
        _ColumnSymbols.Clear()

        Dim rowObject As Object = Nothing
        Dim rowType As Type
        ' The row type comes from the array element type or from the type of the Item
        ' property, e.g. T for a List(Of T). A DataTable source gets no units or symbols.
        If IsArray(_DataSource) Then
            rowType = _DataSource.GetType.GetElementType
        Else
            If TypeOf _DataSource Is DataTable Then
                Exit Sub
            Else
                rowType = _DataSource.GetType.GetProperty("Item").PropertyType
            End If
        End If
        If _Grid.DisplayLayout.Rows.Count > 0 Then
            rowObject = _Grid.DisplayLayout.Rows.Item(0).ListObject
        End If

        ' With no rows yet, a new instance serves as the sample. An abstract type or one
        ' without a parameterless constructor leaves the sample Nothing, and then no units or
        ' symbols are collected.
        If rowObject Is Nothing AndAlso
           Not rowType.IsAbstract AndAlso PropertiesUtil.HasParametlessConstructor(rowType) Then
            rowObject = Activator.CreateInstance(rowType)
        End If

        If rowObject Is Nothing Then Exit Sub

        ' Both dictionaries are keyed by column name only, so the same name listed in two
        ' bands makes Add throw.
        For Each pair As KeyValuePair(Of String, String()) In _VisibleColumns
            For Each col As String In pair.Value

                Dim prec As Integer = -1
                Dim unitName As String = ""
                Dim colSchemaInfo As SchemaInfo = PropertiesUtil.GetPropertySchemaInfo(rowObject, col, prec, True)
                If Not colSchemaInfo Is Nothing Then
                    If colSchemaInfo.Symbol.Trim <> "" Then
                        ' A symbol "m" is stored as "(m)", ready to append to the header.
                        _ColumnSymbols.Add(col, "(" & colSchemaInfo.Symbol & ")")
                    End If
                End If
                ' prec is filled by GetPropertySchemaInfo. Only a positive value is mapped to
                ' a unit category, and that category must be in CurrentUnits to give a unit
                ' name.
                If prec > 0 And Not CurrentUnits Is Nothing Then
                    Dim cat As Integer = VelmeMex.Units.UnitConverter.GetUnitCategory(prec)
                    If CurrentUnits.ContainsKey(cat) Then
                        unitName = CurrentUnits(cat)
                    End If
                End If
                If unitName <> "" Then _ColumnUnits.Add(col, unitName)

            Next
        Next

    End Sub

    Private Sub ToggleEmptyColumns()

        '' HiddenColumnsIfAllRowsEmpty contains names of columns
        '" if all cells in these columns are empty, then the column is hidden in the grid
        '------------------------------------------------------------------------------------------
        For Each colStr As String In _HiddenColumnsIfAllRowsEmpty
            ' A column counts as empty unless some top-level row holds a non-empty string or a
            ' non-zero Double, Single, Decimal or Integer. Values of any other type never make
            ' it visible.
            Dim EmptyColumn As Boolean = True
            Dim colObject As UltraGridColumn = Nothing
            For Each row As UltraGridRow In _Grid.DisplayLayout.Rows
                If row.Band.Columns.Exists(colStr) Then
                    colObject = row.Cells.Item(colStr).Column
                    Dim rowobject As Object = Nothing
                    Dim pi As System.Reflection.PropertyInfo = PropertiesUtil.GetPropertyInfoFromPath(row.ListObject, colStr, rowobject)
                    Dim cellValue As Object = pi.GetValue(rowobject, Nothing)
                    If cellValue IsNot Nothing AndAlso
                       ((pi.PropertyType Is GetType(String) AndAlso cellValue.ToString <> "") OrElse
                       (pi.PropertyType Is GetType(Double) AndAlso CDbl(cellValue) <> 0) OrElse
                       (pi.PropertyType Is GetType(Single) AndAlso CSng(cellValue) <> 0) OrElse
                       (pi.PropertyType Is GetType(Decimal) AndAlso CDec(cellValue) <> 0) OrElse
                       (pi.PropertyType Is GetType(Integer) AndAlso CInt(cellValue) <> 0)) Then
                        EmptyColumn = False
                        Exit For
                    End If
                End If
            Next
            ' If no row has the column, including when there are no rows, its Hidden state is
            ' left as it was.
            If Not colObject Is Nothing Then
                colObject.Hidden = EmptyColumn
            End If
        Next

    End Sub

    ''' <summary>
    ''' Create new UltraGridRows for newly added records, remove UltraGridRows for deleted records,
    ''' update UltraGridRows for changed records.
    ''' </summary>
    ''' <param name="param">optional parameter</param>
    ''' <remarks>Update after changes in grid source objects</remarks>
    Public Sub Update(Optional param As Object = Nothing)

        '' Remember the active row and selected rows
        '-------------------------------------------------------
        Dim activeRecord As Object = Nothing
        ' The active and selected rows are remembered by their list objects, because DataBind
        ' recreates the UltraGridRow objects.
        If Not _Grid.ActiveRow Is Nothing Then activeRecord = _Grid.ActiveRow.ListObject
        Dim selectedList As New List(Of Object)
        For Each row In Infragistics.Grids.GetSelectedGridRows(_Grid)
            selectedList.Add(row.ListObject)
        Next

        '' Save scroll positions
        '---------------------------
        _Grid.BeginUpdate()
        ' The scroll positions are read inside BeginUpdate and restored before EndUpdate, so
        ' the rebind neither repaints halfway nor jumps back to the top.
        Dim xPos = _Grid.ActiveColScrollRegion.Position
        Dim yPos = _Grid.ActiveRowScrollRegion.ScrollPosition

        '' Do the update
        '--------------------------
        _SelfUpdate = True
        _Grid.DataBind()
        _Grid.DisplayLayout.Rows.Refresh(CType(1, RefreshRow), True)
        '' NOTE: databind() doesn't seem to work with ultraselect, because 2 bindingsources
        ''       are used (1 for abstract and 1 for real selection)
        ''       alternative: reset ultraselect's datasource after having set it

        '' Get the newly created rows and reselect them
        '---------------------------------------------------
        For Each row As UltraGridRow In Infragistics.Grids.GetMultiBandGridRows(_Grid)
            ' Matching after the rebind uses Contains and Equals on the list objects, so a
            ' removed object simply stays unselected.
            If selectedList.Contains(row.ListObject) Then row.Selected = True
            If Not activeRecord Is Nothing AndAlso activeRecord.Equals(row.ListObject) Then row.Activate()
        Next
        _SelfUpdate = False

        _Grid.ActiveColScrollRegion.Position = xPos
        _Grid.ActiveRowScrollRegion.ScrollPosition = yPos
        _Grid.EndUpdate()

    End Sub

    Public Sub Localize(ByVal Language As String, Optional ByVal AlsoAddUnitDescriptions As Boolean = True)
        _Language = Language

        '' We need to at least have the columns visible through code
        '-------------------------------------------------------------------------
        If _VisibleColumns Is Nothing Then Exit Sub

        '' Get the column units, needed for localizion
        '------------------------------------------------
        SetColumnUnitsAndSymbols()

        '' Localize the grid name
        '-----------------------------
        _Grid.Text = GetLocalizedString(_Grid.Name)

        '' Localize column headers and tooltips
        '-------------------------------------------
        _CurrentLanguage = Language
        For Each Band As UltraGridBand In _Grid.DisplayLayout.Bands

            Dim bandname As String = ""
            ' Band 0 is always looked up under the key "", whatever its Key; child bands are
            ' looked up under their Key.
            If Not Band.Index = 0 Then bandname = Band.Key

            '' Bandname can be null
            '-------------------------------------
            If _VisibleColumns.ContainsKey(bandname) Then
                '' will bands have visible columns, if not then don't use the column (e.g. if there's only 1 column, the band shouldn't be shown)
                '----------------------------------------------------------------------------------------------------------------------------------       
                If _VisibleColumns(bandname) IsNot Nothing Then
                    For Each col As String In (_VisibleColumns(bandname))
                        If Band.Columns.Exists(col) Then
                            Dim ext As String = ""
                            If Band.Index > 0 Then ext = "_" & Band.Key
                            ' Resource keys follow GridName[_BandKey]_Column, plus _tooltip.
                            ' For example, grid "grdA", band "Items" and column "Mass" give
                            ' "grdA_Items_Mass" and "grdA_Items_Mass_tooltip". A key with no
                            ' translation yields an empty caption, not the column key.
                            Dim locstring As String = _Grid.Name & ext & "_" & col
                            Dim tooltop As String = _Grid.Name & ext & "_" & col & "_tooltip"

                            '' Get localized column caption
                            '------------------------------------------------------------------
                            Dim localizedString As String = GetLocalizedString(locstring)

                            '' Set column caption
                            '-------------------------------------------------------------
                            Band.Columns.Item(col).Header.Caption = localizedString

                            If ShowSymbols Then
                                '' Add unit symbols
                                '----------------------------------------------------------
                                '--> column captions and tooltips (to overrule default columncaptions and tooltips)
                                '-------------------------------------------------------------------------
                                If Not _ColumnSymbols Is Nothing AndAlso
                                    _ColumnSymbols.ContainsKey(col) Then
                                    ' The symbol goes on its own line under the caption, e.g.
                                    ' "Mass", newline, "(m)".
                                    Band.Columns.Item(col).Header.Caption &= vbNewLine & _ColumnSymbols(col)
                                End If
                            End If

                            '' Add locstring for tooltip
                            '------------------------------------------------------------------
                            Band.Columns.Item(col).Header.ToolTipText = GetLocalizedString(tooltop)

                            '' Add unit descriptions
                            '----------------------------------------------------------
                            If AlsoAddUnitDescriptions And Not _ColumnUnits Is Nothing Then
                                '' --> column captions and tooltips (to overrule default columncaptions and tooltips)
                                '------------------------------------         
                                If _ColumnUnits.ContainsKey(col) Then
                                    ' The unit starts a new line only when the band allows
                                    ' more than one header line; otherwise it is appended on
                                    ' the same line, padded with spaces.
                                    If Band.ColHeaderLines > 1 Then Band.Columns.Item(col).Header.Caption &= vbNewLine
                                    Band.Columns.Item(col).Header.Caption &= " " & _ColumnUnits(col) & " "
                                End If
                            End If

                        End If

                    Next
                End If
            End If
        Next
    End Sub

    Private Function GetLocalizedString(key As String) As String
        '' Get the localized string for key
        '------------------------------------------
        If Not _Translations Is Nothing AndAlso
           _Translations.Count > 0 Then

            ' Translations are keyed by the lower-cased language name. When a translations
            ' dictionary is present, the resource manager is never consulted, even for a
            ' missing key.
            If _Translations.ContainsKey(_Language.ToLowerInvariant) AndAlso
               _Translations(_Language.ToLowerInvariant).ContainsKey(key) Then
                Return _Translations(_Language.ToLowerInvariant)(key)
            End If

            Return String.Empty

        Else

            If Not _resourceManager Is Nothing Then
                ' Any error during the resource lookup yields an empty string.
                Try

                    Dim s As String = _resourceManager.GetString(key)
                    If s Is Nothing Then
                        Return String.Empty
                    End If

                    ' Resource strings may use <br> for a line break in headers and tooltips.
                    s = s.Replace("<br>", vbNewLine)

                    Return s

                Catch ex As Exception
                End Try
            End If

            Return String.Empty

        End If
    End Function

    Public Sub UpdateVisibleColumns()
        '' Hide the columns of each band that are not in the list of visible columns
        '------------------------------------------------------------------------------------------
        For Each pair In _VisibleColumns
            Dim bandkey = pair.Key
            ' The "" key stands for the first band, so it is turned into that band's actual
            ' key before the lookup in Bands.
            If pair.Key = "" AndAlso _Grid.DisplayLayout.Bands.Count > 0 Then bandkey = _Grid.DisplayLayout.Bands(0).Key
            If _Grid.DisplayLayout.Bands.Contains(bandkey) Then
                Dim olist As New List(Of String)
                olist.AddRange(pair.Value)
                For Each col As UltraGridColumn In _Grid.DisplayLayout.Bands(bandkey).Columns
                    ' Every column not in the list is hidden, including columns shown before.
                    col.Hidden = Not olist.Contains(col.Key)
                Next
            End If
        Next
    End Sub

    Public Sub LockColumns(columns() As String, lock As Boolean)
        '' This method locks or unlocks the given columns of the ultragrid; locked columns are read only
        '' (will be displayed as non-edit).
        '-----------------------------------------------------------------------------------------------
        For Each col In columns
            For Each band As UltraGridBand In _Grid.DisplayLayout.Bands
                ' The name is matched in every band, so a column name shared by several bands
                ' is locked or unlocked in all of them.
                If band.Columns.Exists(col) Then
                    If lock Then
                        band.Columns.Item(col).CellActivation = Activation.NoEdit
                        band.Columns.Item(col).CellAppearance.ForeColor = Color.Blue
                    Else
                        band.Columns.Item(col).CellActivation = Activation.AllowEdit
                        band.Columns.Item(col).CellAppearance.ForeColor = Color.Red
                    End If
                End If
            Next
        Next
    End Sub

    Public Sub LockAllColumns()
        '' Lock all columns of the first band
        '-------------------------------------------------------------------------------
        For Each col As UltraGridColumn In _Grid.DisplayLayout.Bands(0).Columns
            col.CellActivation = Activation.NoEdit
            col.CellAppearance.ForeColor = Color.Blue
        Next
    End Sub

    Private Sub _Grid_InitializeLayout(sender As Object, e As InitializeLayoutEventArgs)

        If Kind = GridKind.WithOpenEditWindow Then e.Layout.Override.CellClickAction = CellClickAction.RowSelect

        e.Layout.CellHottrackInvalidationStyle = CType(2, CellHottrackInvalidationStyle)

        '' Initialize column properties for layout and rows, everything that can be done without knowing the datasource
        '----------------------------------------------------------------------------------------------------------------------
        '' On columns initiate cannot be altered by user

        '' hide all columns
        '-----------------------
        For Each band As UltraGridBand In e.Layout.Bands
            ' All columns start hidden; only the ones listed for their band are made visible
            ' below.
            For Each col As UltraGridColumn In band.Columns
                col.Hidden = True
            Next
        Next
        If _SortedBy = Infragistics.Grids.SortedBy.Column_Number Then
            For Each band As UltraGridBand In e.Layout.Bands
                For Each col As UltraGridColumn In band.Columns
                    col.SortComparer = New Infragistics.Grids.NumberSortComparer
                Next
            Next
        End If

        '' If no visible columns are specified , then make all columns visible
        '--------------------------------------------------------------------------
        If Me("") Is Nothing Then
            ' Without a first-band list, every column of every band becomes visible, in the
            ' grid's own order.
            _VisibleColumns = GetAllColumns()
        End If

        '' Only make columns visible if they are in the list of visible columns
        '-------------------------------------------------------------------------
        For Each Band As UltraGridBand In e.Layout.Bands
            Dim index = 0
            Dim bandname As String = ""
            Dim firstRowInDS As Object = Nothing
            ' The first data source row is the sample for the types of dotted columns. For a
            ' child band it is replaced by the first item of that band's list on the first
            ' row, or Nothing if that list is empty.
            If Not Me.Datasource Is Nothing AndAlso
               TypeOf Me.Datasource Is IList AndAlso
               CType(Me.Datasource, IList).Count > 0 Then
                firstRowInDS = CType(Me.Datasource, IList).Item(0)
            End If

            If Not Band.Index = 0 Then
                bandname = Band.Key
                If Not firstRowInDS Is Nothing Then
                    '' Get reference object for columns not defined in rowtype leaf object
                    '------------------------------------------------------------------------
                    firstRowInDS = PropertiesUtil.GetPropertyValue(Band.Key, firstRowInDS, True)
                    If Not firstRowInDS Is Nothing AndAlso TypeOf firstRowInDS Is IList AndAlso CType(firstRowInDS, IList).Count > 0 Then
                        firstRowInDS = CType(firstRowInDS, IList).Item(0)
                    Else
                        firstRowInDS = Nothing
                    End If
                End If
            End If
            If _VisibleColumns.ContainsKey(bandname) Then
                '' will bands have visible columns, if not then don't use the column 
                '--> e.g. if there's only 1 column, the band shouldn't be shown)
                '----------------------------------------------------------------------------------------------------------------------------------       
                For Each colstr As String In (_VisibleColumns(bandname))
                    ' Chaptered columns hold child bands and stay hidden even when listed.
                    If Band.Columns.Exists(colstr) AndAlso
                       Not Band.Columns.Item(colstr).IsChaptered Then
                        If colstr.Contains(".") AndAlso Not firstRowInDS Is Nothing Then
                            Dim pi As System.Reflection.PropertyInfo = PropertiesUtil.GetPropertyInfoFromPath(firstRowInDS, colstr, Nothing)
                            If Not pi Is Nothing Then
                                ' A dotted column takes its data type from the property at the
                                ' end of the path on the sample row.
                                Band.Columns.Item(colstr).DataType = pi.PropertyType
                            End If
                        End If
                        Band.Columns.Item(colstr).Hidden = False
                        Band.Columns.Item(colstr).Header.SetVisiblePosition(index, False)
                        If index = _VisibleColumns(bandname).Length - 1 Then
                            '' Center last column header text, otherwise when resizing columns of the grid, you can get a text
                            '' in the middle of 2 column but stick to one column.
                            '-----------------------------------------------------------------------------------------------------
                            Band.Columns.Item(colstr).CellAppearance.TextHAlign = HAlign.Center
                        End If
                        Band.Columns.Item(colstr).Nullable = Global.Infragistics.Win.UltraWinGrid.Nullable.[Nothing]
                    End If
                    ' index also advances for listed columns that do not exist, so the visible
                    ' position follows the list position. Centering applies only when the last
                    ' listed column exists.
                    index = index + 1
                Next
            End If
        Next

        '' Execute custom initialization, should also specify resource base name
        '-----------------------------------------------------------------------------
        If Not InitiateGrid Is Nothing Then
            ' Aux columns are added again before the custom initializer runs, but only on the
            ' first binding.
            If _FirstInit Then
                '' only do this for the first initiation
                InitializeAuxColumns()
            End If
            ' The custom initializer runs after the default visibility setup, so its settings
            ' take precedence; InitiateDisplayLayout still runs last.
            InitiateGrid.Invoke(e.Layout)
        End If

        '' Other layout formatting
        '-------------------------------
        Infragistics.Grids.InitiateDisplayLayout(e.Layout, _Mode)
    End Sub

    Private Function GetAllColumns() As Dictionary(Of String, String())
        Dim visiblecols = New Dictionary(Of String, String())
        For Each band As UltraGridBand In _Grid.DisplayLayout.Bands
            Dim outx(band.Columns.Count - 1) As String
            For x As Integer = 0 To band.Columns.Count - 1
                outx(x) = band.Columns.Item(x).Key
            Next
            Dim ex = ""
            If Not band.Index = 0 Then ex = band.Key
            ' Same key scheme as elsewhere: "" for band 0, the band Key for child bands.
            visiblecols.Add(ex, outx)
        Next

        Return visiblecols
    End Function

    Private Sub AddUndoHandlers()

        ' Handlers are removed before they are added, so repeated calls from the constructors
        ' or SetGridMode never attach them twice and record each change twice.
        RemoveHandler CType(_Grid, UltraGrid).AfterCellUpdate, AddressOf _Grid_AfterCellUpdate

        RemoveHandler CType(_Grid, UltraGrid).BeforeRowsDeleted, AddressOf _Grid_BeforeRowsDeleted
        RemoveHandler CType(_Grid, UltraGrid).BeforeRowUpdate, AddressOf _Grid_BeforeRowUpdate
        RemoveHandler CType(_Grid, UltraGrid).BeforeExitEditMode, AddressOf _Grid_BeforeExitEditMode

        AddHandler CType(_Grid, UltraGrid).AfterCellUpdate, AddressOf _Grid_AfterCellUpdate

        '' Adding an update of undo list will conflict with addprofilerun since this is done automatically
        '------------------------------------------------------------------------------------------------------------------
        AddHandler CType(_Grid, UltraGrid).BeforeRowsDeleted, AddressOf _Grid_BeforeRowsDeleted
        AddHandler CType(_Grid, UltraGrid).BeforeRowUpdate, AddressOf _Grid_BeforeRowUpdate
        AddHandler CType(_Grid, UltraGrid).BeforeExitEditMode, AddressOf _Grid_BeforeExitEditMode

    End Sub

#Region "drag drop support"
    ''' <summary>
    ''' Adds drag-drop support for reordering the rows in a grid. Uses binding.datasource, 
    ''' so works best if grid is bound to abstract and real bindinglists. Works best
    ''' if grid values are bound to objects in datasource. In case drag-drop needs to be
    ''' customized, set allowrowreorder = false (normaly, drag drop should be enabled/disabled
    ''' depending on the actual sorting mode of the grid), set a method to SetGridDraGropHandler
    ''' and add your own custom drag-drop support by handling dragover and dragdrop events.
    ''' </summary>
    ''' <param name="method">Custom drag-drop handler</param>
    Public Sub SetGridDraGropHandler(method As GridDragDrop)
        Me.CustomGridDragDrop = method
    End Sub
    Private CustomGridDragDrop As GridDragDrop = Nothing

    Public Property AllowRowReorder As Boolean
        '' This doesn't work for mode = selecter (cell selection vs. rowselection)
        '' In base case, allowdrop = false and listeners are removed
        '----------------------------------------------------------------------------
        Get
            Return _Grid.AllowDrop
        End Get
        Set(value As Boolean)
            ' The draw filter is this object only while reordering is on; switching reordering
            ' off also detaches the drag handlers.
            _Grid.AllowDrop = value

            If value Then
                '' allow reorder, add listeners
                '---------------------------------------
                AddDragDropHandlers()
                '' set draw filter
                '-----------------------
                _Grid.DrawFilter = Me
            Else
                '' disallow reorder, remove listeners
                '----------------------------------------
                RemoveDragDropHanlders()
                '' remove draw filter, otherwise some errors happens during 1st paint and scrollbar is resized
                ''---------------------------------------------------------------------------------------------------------
                _Grid.DrawFilter = Nothing
            End If
        End Set
    End Property

    Private Sub AddDragDropHandlers()
        '' do some cleanup
        '----------------------
        RemoveDragDropHanlders()

        AddHandler CType(_Grid, UltraGrid).SelectionDrag, AddressOf _Grid_SelectionDrag
        AddHandler CType(_Grid, UltraGrid).DragOver, AddressOf _Grid_DragOver
        AddHandler CType(_Grid, UltraGrid).DragDrop, AddressOf _Grid_DragDrop
    End Sub

    Private Sub RemoveDragDropHanlders()
        '---------------------------------------------------------
        RemoveHandler CType(_Grid, UltraGrid).SelectionDrag, AddressOf _Grid_SelectionDrag
        RemoveHandler CType(_Grid, UltraGrid).DragOver, AddressOf _Grid_DragOver
        RemoveHandler CType(_Grid, UltraGrid).DragDrop, AddressOf _Grid_DragDrop
    End Sub

    ''' <summary>
    ''' IUIElementDrawFilter implementation: 
    ''' DrawElement draws a line when a row is dragged over it. Used in column ordering when swithing columns
    ''' in grid, and in formulas to swap formula rows.
    ''' </summary>
    Public Function DrawElement(ByVal drawPhase As DrawPhase, ByRef drawParams As UIElementDrawParams) As Boolean Implements IUIElementDrawFilter.DrawElement
        ' This phase value must be the one returned by GetPhasesToFilter, otherwise the line
        ' is never drawn.
        If drawPhase = CType(128, DrawPhase) Then
            '' This draws the line after the row
            '--------------------------------------------
            If dragOverElement Is drawParams.Element Then
                Dim drawPen As New Pen(Color.Red)
                drawPen.Width = 3
                Dim rectangle As Rectangle = drawParams.Element.Rect
                ' The 3-pixel line runs along the top edge of the row, matching the drop logic
                ' that inserts before the target row.
                drawParams.Graphics.DrawLine(drawPen, rectangle.Location, New Point(rectangle.Right, rectangle.Top))
                Return True
            End If
        End If

        Return False
    End Function

    ''' <summary>
    ''' IUIElementDrawFilter implementation
    ''' </summary>
    Public Function GetPhasesToFilter(ByRef drawParams As UIElementDrawParams) As DrawPhase Implements IUIElementDrawFilter.GetPhasesToFilter
        '-------------------------------------------------------------------------------------
        If TypeOf drawParams.Element Is RowUIElement Then Return CType(128, DrawPhase)

        Return DrawPhase.None
    End Function

    Private dragOverElement As UIElement = Nothing
    Private dragIndex As Int32 = -1

    Private Sub _Grid_SelectionDrag(sender As Object, e As CancelEventArgs)
        Dim selectedgridrows As List(Of UltraGridRow) = Infragistics.Grids.GetSelectedGridRows(_Grid)
        If selectedgridrows.Count > 0 Then
            ' The list index of the first selected row is the reference for the drop
            ' arithmetic. It also keeps DragDropInProgress True until it is reset to -1.
            dragIndex = selectedgridrows(0).ListIndex
        End If
        ' The data passed is the List(Of UltraGridRow); DragOver and DragDrop read it back by
        ' that same type.
        _Grid.DoDragDrop(selectedgridrows, DragDropEffects.Move)
    End Sub

    Public ReadOnly Property DragDropInProgress As Boolean
        Get
            Return dragIndex >= 0
        End Get
    End Property

    Private Sub _Grid_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)

        '' Check whether an existing row is dragged
        '-----------------------------------------------------------------------------
        Dim selectedgridrows As List(Of UltraGridRow) = TryCast(e.Data.GetData(GetType(List(Of UltraGridRow))), List(Of UltraGridRow))
        ' A move is accepted only for rows of this grid, and never for the add-row.
        If Not selectedgridrows Is Nothing AndAlso selectedgridrows.Count > 0 AndAlso
           selectedgridrows.Item(0).Band.Layout.Grid Is _Grid AndAlso
           Not selectedgridrows.Item(0).IsAddRow Then
            e.Effect = DragDropEffects.Move
        Else
            e.Effect = DragDropEffects.None
            Exit Sub
        End If

        '' Draws a red line where the row would be dropped on
        '-----------------------------------------------------------------------
        Dim grid As UltraGrid = TryCast(sender, UltraGrid)
        Dim hitPoint As Point = grid.PointToClient(New Point(e.X, e.Y))

        '' Undraw the current dragoverElement
        '-------------------------------------------
        If Not dragOverElement Is Nothing Then
            Dim ele As UIElement = dragOverElement
            dragOverElement = Nothing
            ' dragOverElement is cleared before the old row is redrawn, because DrawElement
            ' draws the red line only while dragOverElement is the element being painted;
            ' redrawing first would paint the line again.
            ele.Draw(_Grid.CreateGraphics, ele.Rect, False, CType(1, AlphaBlendMode))
        End If

        dragOverElement = grid.DisplayLayout.UIElement.ElementFromPoint(hitPoint)
        Dim over As UltraGridRow = TryCast(dragOverElement.GetContext(GetType(UltraGridRow), True), UltraGridRow)

        '' Don't draw anything if the target row is a group by row 
        '' This is already done before in BeforeDrawElement since group row has its GetUIElement property = 0
        '---------------------------------------------------------------------------------------------------------
        If Not over Is Nothing Then
            ' The hit element is usually a cell or text element inside the row; switching to
            ' the row's own UI element makes it the RowUIElement that GetPhasesToFilter
            ' selects, so DrawElement can match it. A row with no UI element stops here with
            ' nothing drawn and no scrolling.
            dragOverElement = over.GetUIElement
            If dragOverElement Is Nothing Then Exit Sub
            dragOverElement.Draw(_Grid.CreateGraphics, dragOverElement.Rect, False, CType(1, AlphaBlendMode))

            '' Also set scroll offset
            '------------------------------
            If hitPoint.Y < 20 Then
                grid.ActiveRowScrollRegion.Scroll(RowScrollAction.LineUp)
            ElseIf hitPoint.Y > grid.Height - 20 Then
                grid.ActiveRowScrollRegion.Scroll(RowScrollAction.LineDown)
            End If
        End If

    End Sub

    Private Sub _Grid_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)
        If CustomGridDragDrop Is Nothing Then
            '' Remove rows from list and add them again in the new location
            '-----------------------------------------------------------------------
            Dim hitPoint As Point = _Grid.PointToClient(New Point(e.X, e.Y))
            Dim TargetUie As UIElement = _Grid.DisplayLayout.UIElement.ElementFromPoint(hitPoint)
            Dim UTargetRow As UltraGridRow = TryCast(TargetUie.GetContext(GetType(UltraGridRow), True), UltraGridRow)
            If Not UTargetRow Is Nothing Then
                Dim targetindex As Int32 = UTargetRow.ListIndex
                ' A target row with no list position (ListIndex -1) is treated as
                ' VisibleRowCount - 2.
                If targetindex = -1 Then targetindex = _Grid.DisplayLayout.Rows.VisibleRowCount - 2
                ' The red line marks the top edge of the target row, so a drop inserts before
                ' that row. Dropping on the dragged row itself or on the row directly below it
                ' leaves the order unchanged, so the drag state is reset and nothing is
                ' recorded.
                If targetindex = dragIndex OrElse targetindex = dragIndex + 1 Then
                    dragOverElement = Nothing
                    dragIndex = -1
                    UTargetRow.Refresh()
                    Exit Sub
                End If

                ' The band's BindingList is read by reflection, including non-public members.
                ' If the property is absent, the drop changes nothing.
                Dim pi As System.Reflection.PropertyInfo = UTargetRow.Band.GetType.GetProperty("BindingList", System.Reflection.BindingFlags.IgnoreCase Or System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.NonPublic Or System.Reflection.BindingFlags.FlattenHierarchy)
                If Not pi Is Nothing Then
                    '' Abstract bound list should be present always (after grid.update when setting datasources)
                    '-----------------------------------------------------------------------------------------------
                    Dim abstractBindingList As IList = pi.GetValue(UTargetRow.Band, Nothing)

                    Dim sourceUgrs As List(Of UltraGridRow) = TryCast(e.Data.GetData(GetType(List(Of UltraGridRow))), List(Of UltraGridRow))

                    ' Example moving down: dragged row at 2, dropped on row 5. Removing index
                    ' 2 shifts the target to 4, so the insert uses 4 to land before it. Moving
                    ' up, the rows are reversed so that each insert at the same index pushes
                    ' the earlier ones down. For example, A and B moved to 0 are inserted as
                    ' B, then A, giving A, B.
                    If targetindex > dragIndex Then
                        '' Move to higher indexes
                        '--------------------------------------------------------------------------------------------------------------------------------------------
                        '' adjust targetindex so the insert operation will work
                        '---------------------------------------------------------------
                        targetindex -= 1
                    Else
                        '' Move to lower indexes
                        '-------------------------------------------------------------------------------------------------------------------------------------------
                        '' Reverse collection so that the rows keep their order when inserted
                        '------------------------------------------------------------------------
                        sourceUgrs.Reverse()
                    End If

                    ' Each dragged row adds one removal and one insertion to a single command,
                    ' so a multi-row move is undone in one step. RemoveFromList receives the
                    ' row's current index so undo can put the row back at that position.
                    Dim cmds As New List(Of UndoableChange)
                    For Each row As UltraGridRow In sourceUgrs
                        If row.IsAddRow Then Continue For
                        pi = row.Band.GetType.GetProperty("BindingList", System.Reflection.BindingFlags.IgnoreCase Or System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.NonPublic Or System.Reflection.BindingFlags.FlattenHierarchy)
                        If Not pi Is Nothing Then

                            '' Abstract bound list should be present always (after grid.update when setting datasources)
                            '-----------------------------------------------------------------------------------------------
                            Dim abstractbl As IList = pi.GetValue(row.Band, Nothing)

                            cmds.Add(UndoableChange.RemoveFromList(row.ListObject, abstractbl, Me, "", abstractbl.IndexOf(row.ListObject)))
                            '' Abstract list and target list should be present
                            '----------------------------------------------------
                            cmds.Add(UndoableChange.AddToList(row.ListObject, abstractBindingList, Me, "", targetindex))

                        End If
                    Next

                    ' Unlike the edit, delete and add handlers, nothing has changed in the
                    ' lists yet, so the command is executed here rather than only marked as
                    ' executed.
                    If cmds.Count > 0 Then
                        Dim cmd As New Command(cmds, "", Nothing, Nothing)
                        cmd.Execute(False)
                        RaiseEvent ChangedData(Me, cmd)
                    End If

                End If
            End If

        Else
            ' With a custom handler set, the default move is skipped entirely; the cleanup
            ' below still runs.
            CustomGridDragDrop.Invoke(sender, e)
        End If

        ' The drag state is reset here only when a row is highlighted; the same-position
        ' branch above resets it itself.
        If Not dragOverElement Is Nothing Then
            dragOverElement.Draw(_Grid.CreateGraphics, dragOverElement.Rect, False, CType(1, AlphaBlendMode))
            dragOverElement = Nothing
            dragIndex = -1
        End If

    End Sub

#End Region


    Private Sub _Grid_BeforeExitEditMode(ByVal sender As Object, ByVal e As BeforeExitEditModeEventArgs)
        '' We need to cancel the update before it's saved to the grid when it doesn't fit default Schemainfo of the object that 
        '' is bound to the grid (all columns are initiated with Infragistics.Utilities.TypeSchemaBuilderEx.GetSchema).
        ''
        '' This should only be done if bindings are left undone, if they are explicitly done, then the special code in the set
        '' of the value attribute of the object will trigger column formats to change instantly.
        '  --> This code has been moved to the Type_ComboMenu property of the Parameter class
        '------------------------------------------------------------------------------------------------------------

        Dim g = CType(sender, UltraGrid)
        '' Handle combobox styled
        If g.ActiveCell.StyleResolved = CType(6, Global.Infragistics.Win.UltraWinGrid.ColumnStyle) Then Exit Sub

        If Not g.ActiveRow.IsDataRow Then Exit Sub
        If g.ActiveRow.ListObject Is Nothing Then Exit Sub
        Dim obj As Object = g.ActiveRow.ListObject
        Dim pn As String = g.ActiveCell.Column.Key

        '' Get the schemaInfo of the column part of the datagrid
        '-------------------------------------------------------------
        Dim si As SchemaInfo
        Dim dummy As Integer = -1
        si = PropertiesUtil.GetPropertySchemaInfo(obj, pn, dummy, False)
        If si Is Nothing Then Exit Sub

        Dim s = g.ActiveCell.Text
        Dim v As Decimal
        ' The text is parsed with the current culture, and text that is not a number is not
        ' range-checked. A number outside si.Min..si.Max discards the edit, e.g. 150 with Max
        ' 100 keeps the old value.
        If Decimal.TryParse(s, v) Then

            If v < si.Min OrElse v > si.Max Then
                '' Don't use cancelupdate for column with combobox style (g.canceleditmode would be sufficient)
                '-------------------------------------------------------------------------------------------------------------------
                g.ActiveCell.CancelUpdate()
            End If

        End If

    End Sub

    Private Sub _Grid_AfterCellUpdate(ByVal sender As Object, ByVal e As CellEventArgs)
        '' Intercept cell updates to add undo-changes to the list
        '-----------------------------------------------------------
        If _SelfUpdate Then Exit Sub

        If e.Cell.Row.IsAddRow Then
            '' update value of object
            '--------------------------
            Dim colName As String = e.Cell.Column.Key
            If colName.Contains(".") Then
                Dim obj As Object = e.Cell.Row.ListObject
                ' For a new row, the value of a dotted column is written straight into the
                ' nested object with no undo entry. The row itself is recorded as one addition
                ' in _Grid_BeforeRowUpdate. obj is passed in as the row object and comes back
                ' as the object that receives SetValue.
                Dim pi As System.Reflection.PropertyInfo = PropertiesUtil.GetPropertyInfoFromPath(obj, colName, obj)
                If Not pi Is Nothing Then pi.SetValue(obj, e.Cell.Value, Nothing)
            End If

        Else


            ''Don't do AfterRowUpdate: unchanged row (e.g. create, abort, then edit cell value gives afterrowupdate but is not the case)
            '---------------------------------------------------------------------------------------------------------------------------------

            Dim change As UndoableChange = Nothing
            Dim cmd As Command = Nothing
            If e.Cell.IsDataCell Then
                change = New UndoableChange(e.Cell.Row.ListObject, e.Cell.Column.Key, e.Cell.Value, e.Cell.OriginalValue, Me, "")
                cmd = New Command(change, "", Nothing, Nothing)
                ' The grid has already written the value into the bound object, so the command
                ' is only marked as executed; listeners get an undo entry without the value
                ' being applied again.
                cmd.Executed = True
            ElseIf e.Cell.Column.Key.Contains(".") Then
                Dim obj As Object = Nothing
                Dim pif As System.Reflection.PropertyInfo = PropertiesUtil.GetPropertyInfoFromPath(e.Cell.Row.ListObject, e.Cell.Column.Key, obj)
                If Not pif Is Nothing AndAlso Not obj Is Nothing Then
                    change = New UndoableChange(obj, pif.Name, e.Cell.Value, e.Cell.OriginalValue, Me, "")
                    cmd = New Command(change, "", Nothing, Nothing)
                    ' A dotted column that is not a data cell is not written by the grid, so
                    ' executing the command sets the property on the nested object and keeps
                    ' the original value for undo.
                    cmd.Execute(False)
                End If
            End If

            If Not cmd Is Nothing Then RaiseEvent ChangedData(Me, cmd)
        End If
    End Sub

    Private Sub _Grid_BeforeRowsDeleted(ByVal sender As Object, ByVal e As BeforeRowsDeletedEventArgs)
        '' only if no delete prompt message was canceled AND only for grids where rows can be added 
        '' (is this last info not already present in grid.enabled properties ??)
        '-----------------------------------------------------------------------------------------------------
        If Not e.Cancel Then
            ' Runs only when nothing has already cancelled the delete. The grid's own
            ' confirmation prompt is switched off.
            e.DisplayPromptMsg = False
            Dim cmds As New List(Of UndoableChange)
            For Each row As UltraGridRow In e.Rows
                Dim pi As System.Reflection.PropertyInfo
                pi = row.Band.GetType.GetProperty("BindingList", System.Reflection.BindingFlags.IgnoreCase Or System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.NonPublic Or System.Reflection.BindingFlags.FlattenHierarchy)
                If Not pi Is Nothing Then
                    Dim bl As IList = pi.GetValue(row.Band, Nothing)
                    ' The grid deletes the rows itself after this event, so the removals use
                    ' index -1 and the command is only marked as executed, not run.
                    Dim rowcmd = UndoableChange.RemoveFromList(row.ListObject, bl, Me, "", -1)
                    cmds.Add(rowcmd)
                End If
            Next
            cmds.Reverse()

            If cmds.Count > 0 Then
                Dim cmd As New Command(cmds, "", Nothing, Nothing)
                cmd.Executed = True
                RaiseEvent ChangedData(Me, cmd)
            End If
        End If

    End Sub

    Private Sub _Grid_BeforeRowUpdate(ByVal sender As Object, ByVal e As CancelableRowEventArgs)
        ' Only a committed new row is recorded, not the template add-row placeholder, and only
        ' when no earlier handler cancelled the update. The grid adds the object to the list
        ' itself, so the command is marked as executed.
        If Not e.Cancel And e.Row.IsAddRow And Not e.Row.IsTemplateAddRow Then
            '' only if BeforeRowUpdate not canceled (NO CHECK DONE ON FORCE = TRUE PARAMETER !!)
            '' only new row should be added
            '------------------------------------------------------------------------------------
            Dim pi As System.Reflection.PropertyInfo
            pi = e.Row.Band.GetType.GetProperty("BindingList", System.Reflection.BindingFlags.IgnoreCase Or System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.NonPublic Or System.Reflection.BindingFlags.FlattenHierarchy)
            If Not pi Is Nothing Then
                Dim bl As IList = pi.GetValue(e.Row.Band, Nothing)
                Dim ch As UndoableChange = UndoableChange.AddToList(e.Row.ListObject, bl, Me, "", -1)
                Dim cmd As New Command(ch, "", Nothing, Nothing)
                cmd.Executed = True
                RaiseEvent ChangedData(Me, cmd)
            End If
        End If
    End Sub

    Public Overrides ReadOnly Property Control As System.Windows.Forms.Control
        Get
            ''--> this returns the XGrid that is inheriting from XControl if hiding a grid in a dialog, 
            ''   works as long as all elements are inheritted from XControl - at the moment, this is true 
            ''-------------------------------------------------------------------------------------------------
            Return _Grid
        End Get
    End Property

    Public Sub ShowToolTipAfterUpdate(cmd As Command, WhoFiredIt As UpdateValueTooltip) Implements IEdits.ShowToolTipAfterUpdate

    End Sub

    Public Property SelfUpdate As Boolean

    ''' <summary>
    ''' Gets or sets the maximum allowed band nesting depth for rows.
    ''' </summary>
    Public Property MaxBandDepth() As Integer
        Get
            ' The value lives on the grid layout, so _Grid must be assigned before this
            ' property is set.
            Return _Grid.DisplayLayout.MaxBandDepth
        End Get
        Set(ByVal value As Integer)
            _Grid.DisplayLayout.MaxBandDepth = value
        End Set
    End Property

    ''' <summary>
    ''' In Visual Basic, you specify the arguments to the default member inside parentheses. 
    ''' In C#, you specify them with square brackets. The code to call them in both languages is the same.
    ''' </summary>
    ''' <param name="ClearDatasource">Optional, default value=false (don't clear datasource).
    ''' Grid.DataSource is put to Nothing if value is changed, resulting in Grid's datasource to be destroyed.</param>
    ''' Parameter to decide whether to really destroy grid.datasource (remove of unhide column when datasource is 
    ''' still valid does not give desired results).
    Default Public Property VisibleColumns(ByVal BandKey As String, Optional ByVal ClearDatasource As Boolean = False) As String()
        ''Set Nothing for all columns
        Get
            Return _VisibleColumns(BandKey)
        End Get
        Set(ByVal value As String())
            ' A band key given here must exist before the getter is used, since the getter
            ' throws for an unknown key. Clearing the grid's data source makes the layout
            ' initialize again on the next binding, so the new list takes effect.
            _VisibleColumns(BandKey) = value
            '' if visiblecolumn is changed, the initiate rows will not have been called
            '' if the datasource is set, then the initiation of the rows will be called
            '' Otherwise it is called when the columns need to be visible (bind to this grid)
            '' If the datasource is just the table and if visiblecolumn is set afterwards, then the datasource needs to be updated using:
            '' _grid.datasource = Nothing  '' so set visiblecolumns, then clearDatasource = true
            ''                         then grid.datasource = datatable1 again
            '---------------------------------------------------------------------------------------------
            If ClearDatasource Then _Grid.DataSource = Nothing
            '' if first reinitiation, columns mentioned in unitcolumns need to be added to the grid col collection
            '-------------------------------------------------------------------------------------------------------
            InitializeAuxColumns()
        End Set
    End Property


    Private Sub InitializeAuxColumns()
        '' if unitcolumns have been set there may be columns present in a band that are not defined
        '-------------------------------------------------------------------------------------------
        '' Use to initialize columns for property paths that begin with rowtype object,
        '' e.g. CharacterisationUnits.CO2Concentration to be shown in the CharacterisationUnits band on a 'Loads' tab on the screen
        '' at the moment this only adds yellow cells instead of grey cells for columns that are not set in rowtype
        '-------------------------------------------------------------------------------------------------------------------------
        If _VisibleColumns.Count = 0 OrElse Me("") Is Nothing Then Exit Sub
        ' Dotted names are property paths into nested objects; they are added as extra columns
        ' so they can be shown. Nothing is added unless a first-band list exists.
        For Each band As UltraGridBand In _Grid.DisplayLayout.Bands
            Dim bandname As String = ""
            If Not band.Index = 0 Then
                bandname = band.Key
            End If
            If _VisibleColumns.ContainsKey(bandname) Then
                For Each colstr As String In (_VisibleColumns(bandname))
                    ' The Exists check keeps repeated calls from adding the same column twice.
                    If colstr.Contains(".") AndAlso Not band.Columns.Exists(colstr) Then
                        band.Columns.Add(colstr)
                    End If
                Next
            End If
        Next
    End Sub


    Public Property ColumnUnits As Dictionary(Of String, String)

    ''' <summary>
    ''' Set datagrid to Disabled
    ''' </summary>
    Public Property ReadOnly_ As Boolean Implements XControls.IEdits.ReadOnly_
        Get
            Return Not _Grid.Enabled
        End Get
        Set(value As Boolean)
            ' Disabling the grid also blocks scrolling and selection, not only editing.
            _Grid.Enabled = Not value
        End Set
    End Property

    Private Sub _Grid_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles _Grid.MouseUp
        If e.Button = System.Windows.Forms.MouseButtons.Right Then
            RaiseEvent RightClick(TryCast(sender, XControl), Nothing)
        End If
    End Sub

    Public ReadOnly Property GridControl As UltraGridBase
        Get
            Return _Grid
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return _Grid.Name
    End Function

    Public Overrides Sub UpdateAfterUndoOrRedo()
        '' Update after undo/redo
        '-----------------------------------------------------------
        Update()
    End Sub

End Class
