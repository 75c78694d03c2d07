' Displays the peak cooling loads of each air-conditioned room in one flat in a read-only grid,
' and offers print, Excel export and column autofit through a ribbon export group. The constructor
' loads translations, builds the toolset and creates the grid wrapper. SetFlat or WithFlat must
' then be called to fill the grid and set its caption. The wrapper calls
' GridRoomPeaks_InitializeLayout to add sum footers and column groups. InitializeRow blanks zero
' month and hour cells, and Action routes ribbon commands to the report, export and autofit
' routines.
Imports VelmeMex.WindowsForms
Imports RibbonGroups = VelmeMex.WindowsForms.Toolsets.RibbonGroups
Imports VelmeMex.WindowsForms.Toolsets
Imports Infragistics.Win.UltraWinGrid
Imports VelmeMex.WindowsForms.Infragistics.Grids

Namespace UI.CoolingLoad
Public Class pnlViewZoneAndRoomsPeaks
    Implements IHasHelp
    Implements IHasToolSet
    Implements IReceivesActions

    Public Event GetTool As IHasToolSet.GetToolEventHandler Implements IHasToolSet.GetTool
    Public Event UpdateVisualisedToolset As IHasToolSet.UpdateVisualisedToolsetEventHandler Implements IHasToolSet.UpdateVisualisedToolset
    Public Event FocusRibbonTab(obj As String) Implements IHasToolSet.FocusRibbonTab
    Public Event DeleteRibbonGroupTools As IHasToolSet.DeleteRibbonGroupToolsEventHandler Implements IHasToolSet.DeleteRibbonGroupTools

    ''' <summary>
    ''' Wrapper around the designer grid GridRoomPeaks; it is created at the end of the constructor,
    ''' so SetFlat can only run after construction has finished.
    ''' </summary>
    Private xGridRoomPeaks As XGrid
    ''' <summary>
    ''' Translation source shared by Strings, Localize and the grid wrapper, which receives its
    ''' Translations.
    ''' </summary>
    Private WithEvents _xControls As XControlList

    Dim project As HeatingProject
    ''' <summary>
    ''' Nothing until SetFlat runs; PrintReport reports on whichever flat was set last.
    ''' </summary>
    Dim flat As Elements.Flat
    Private _Units As Units

    Public ReadOnly Property ToolSet As Toolsets.Toolset Implements IHasToolSet.ToolSet

    Public ReadOnly Property HelpTopic As String = "project/climatisation/cooling-loads-results/peak-cooling-loads" Implements IHasHelp.HelpTopic

    Public Sub New(project As HeatingProject)

        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        WindowsForms.Fonts.SetFont(Me, True)

        'Add any initialization after the InitializeComponent() call.
        Me.project = project
        _Units = project.Units

        _ToolSet = GetToolSet()

        ' The translation key prefix joins "Heating\" with the control's Name, so a control named
        ' pnlViewZoneAndRoomsPeaks reads its texts under "Heating\pnlViewZoneAndRoomsPeaks".
        _xControls = New XControlList(Me, String.Format("Heating\{0}", Name), False)
        ' Must follow the creation of _xControls and the assignment of _Units, because Localize
        ' uses both.
        Localize(Applications.Application.Current.Language)

        _xControls.Update("")

        ' Runs last so the grid wrapper is built with translations that Localize has already
        ' loaded.
        InitializeGrids()
    End Sub

    ''' <summary>
    ''' Fills the translated text for key p1 with the param values; if _xControls does not exist
    ''' yet, it returns a marker such as "GridRoomPeaks_Text not found !!".
    ''' </summary>
    Private ReadOnly Property Strings(ByVal p1 As String, ByVal ParamArray param() As String) As String
        Get
            If _xControls Is Nothing Then
                Return $"{p1} not found !!"
            Else
                Return _xControls.GetMergedString(p1, param)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Gets an array of all grids in this control
    ''' </summary>
    Private ReadOnly Property XGrids As XGrid()
        Get
            Return {xGridRoomPeaks}
        End Get
    End Property

    Private Sub InitializeGrids()
        ' The grid is built in view mode and shows only the columns named in
        ' GridRoomPeaksVisibleColumns.
        xGridRoomPeaks = New XGrid(Me.GridRoomPeaks, GridMode.View, Applications.Application.Current.Language, _xControls.Translations, Me.Name, GridRoomPeaksVisibleColumns, 1)
        ' Registers the layout callback, so the band setup, summaries and groups are applied
        ' whenever the wrapper initializes the layout.
        xGridRoomPeaks.SetInitiateGridMethod(AddressOf GridRoomPeaks_InitializeLayout)
    End Sub

    Public Sub Localize(ByVal Language As String)

        _xControls.Localize(Language)
        ' Passes the project's unit descriptions to the translations, so unit placeholders show
        ' project units rather than defaults.
        _xControls.CurrentUnits = _Units.GetUnitDescriptions(False)

        Applications.WindowsForms.UnitsFunctions.ChangeUnitLabelsToProjectUnits(_Units, Me)

    End Sub

    Public Sub SetFlat(flat As Elements.Flat)
        Me.flat = flat

        ' Matches rooms by reference to this exact Flat instance and keeps only air-conditioned
        ' ones; the list is a snapshot, so later room changes appear only after SetFlat is called
        ' again.
        Dim roomList = project.Rooms(Nothing, Nothing).Where(Function(r) r.ArchRoom.Flat Is flat AndAlso r.ArchRoom.IsAirConditioned).ToList()
        xGridRoomPeaks.Datasource = roomList
        ' The grid is relocalized after the data source changes, then Update refreshes it with the
        ' new rows.
        xGridRoomPeaks.Localize(Applications.Application.Current.Language, True)
        xGridRoomPeaks.Update(Nothing)

        ' The caption puts the flat name before the translated title, for example "Flat A,
        ' <title>".
        Me.GridRoomPeaks.Text = $"{flat.Name},  {Strings("GridRoomPeaks_Text")}"
    End Sub

    ''' <summary>
    ''' Fluent form of SetFlat that allows construction and flat selection in one expression.
    ''' </summary>
    Public Function WithFlat(flat As Elements.Flat) As pnlViewZoneAndRoomsPeaks
        SetFlat(flat)
        Return Me
    End Function

    Public Sub ProcessKeyStroke(ByVal lAlt As Boolean, ByVal lCtrl As Boolean, ByVal lShift As Boolean, ByVal KeyCode As Keys) Implements IReceivesActions.ProcessKeyStroke

    End Sub

    Public Function Action(cmd As String, Optional arg As Object = Nothing) As Boolean Implements IReceivesActions.Action
        ' Lowercasing makes matching case-insensitive, so "PrintPreview" finds the "printpreview"
        ' entry.
        cmd = cmd.ToLowerInvariant

        Dim actions As New Dictionary(Of String, System.Action) From {
            {"printpreview", AddressOf PrintReport},
            {"exportexcel", AddressOf ExportToExcel},
            {"columnautofit", AddressOf AutoSizeColumns}
            }


        ' Returns False for commands this panel does not handle, and True after running a known
        ' one.
        If Not actions.ContainsKey(cmd) Then Return False
        actions(cmd).Invoke()
        Return True
    End Function

    Private Sub PrintReport()
        ' Report document whose print restriction and watermark come from the current license
        ' restrictions.
        Dim doc = New Documents.Document("", Documents.Template.Reports("", Nothing), "VelmeMex", "", "", DateTime.Now, "", True)
        ' The report covers only the currently set flat and uses space loads.
        doc.Sections.Add(New Cooling.Reports.ZoneAndRoomsPeaks(doc, project, New Architectural.Elements.Flat() {flat}, Cooling.AshraeCalculationExtensions.CoolingLoadType.SpaceLoad))
        ' The document title comes from its single section.
        doc.Title = doc.Sections(0).Title
        doc.Sections(0).ForceEvenPageCount = False
        doc.IsPrintRestricted = Not Licensing.License.Instance.Restrictions.CanPrint
        doc.IsWatermarked = Licensing.License.Instance.Restrictions.WatermarkedReports
        Documents.PDFConverter.ProduceAndShow(doc, "", Licensing.License.Instance.WatermarkText1)
    End Sub

    Private Sub AutoSizeColumns()
        ' Sizes each column to fit the contents of every row in the band, not only the visible
        ' rows.
        GridRoomPeaks.DisplayLayout.PerformAutoResizeColumns(False, PerformAutoSizeType.AllRowsInBand, True)
    End Sub


    Private Sub ExportToExcel()
        WindowsForms.Infragistics.Grids.ExportDBGridToExcel(GridRoomPeaks, "")
    End Sub


#Region "Toolset"

    Private Function GetToolSet() As Toolsets.Toolset
        ' --- Fügt eine Gruppe mit Standard Excel- und Drucken-Knöpfe hinzu
        Dim exportGroup = RibbonGroups.GetLibraryExportGroup(Applications.Application.Current.Language, Nothing, False, False, False)

        ' The toolset for the cooling-load tab contains the export group only.
        Return Toolsets.Toolset.GetToolset(
            "TabCoolingLoad", String.Empty,
            New List(Of RibbonGroup) From {exportGroup}
            )
    End Function

    Public Sub UpdateMyToolset(ByVal ToolKey As String, ByVal e As Toolsets.ToolStateChangedEventArgs) Implements IHasToolSet.UpdateMyToolset
        ' Forwards tool state changes to the toolset built in the constructor.
        ToolSet.UpdateToolState(ToolKey, e)
    End Sub


#End Region

#Region "General rooms list"

    Private Sub GridRoomPeaks_InitializeLayout(ByVal layout As UltraGridLayout)
        Dim band As UltraGridBand = layout.Bands(0)
        ' Five header lines leave room for long translated column headers.
        band.ColHeaderLines = 5
        band.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[True]
        band.Override.RowSelectorNumberStyle = RowSelectorNumberStyle.ListIndex
        band.Override.HeaderClickAction = HeaderClickAction.Select
        band.Override.SelectTypeCol = SelectType.None

        Dim columnEnumerator As ColumnEnumerator = band.Columns.GetEnumerator()
        Dim column As UltraGridColumn
        While columnEnumerator.MoveNext

            column = columnEnumerator.Current
            ' Right-aligns the load component columns, whose keys start with "Q"; "QROOF" is
            ' aligned, while "RSH" and "DBulb" are not.
            If column.Key.StartsWith("Q") Then column.CellAppearance.TextHAlign = Infragistics.Win.HAlign.Right
        End While

        ' Adds sum footers for area and every load column; Name, DBulb, MonthSpace and HourSpace
        ' get no total.
        AddSummaries(layout, {"Area", "RSH", "RLH", "QROOF", "QSKY_SOL", "QSKY_CON", "QWALL", "QPARTI", "QGLASS_SOL", "QGLASS_CON", "QFLOOR",
                              "QLIGHT_CON", "QLIGHT_RAD", "QPEOP_CON", "QPEOP_RAD", "QPEOP_LAT", "QMISC_CON", "QMISC_RAD", "QMISC_LAT",
                              "QVENT_SEN", "QVENT_LAT", "QINF_SEN", "QINF_LAT"
                },
            Infragistics.Win.UltraWinGrid.SummaryType.Sum, Nothing)
        band.SummaryFooterCaption = "Peaks"

        band = Nothing

        ' Groups are cleared first, so running the layout again does not add the same groups
        ' twice.
        ClearGroups(GridRoomPeaks.DisplayLayout)

        ' In each triple, A is both the group key and its translation key, B lists the member
        ' columns and C is the color.
        For Each g In GridRoomPeaksGroupProperties
            AddGroup(GridRoomPeaks.DisplayLayout, g.A, Strings(g.A), g.B, g.C, Nothing)
        Next

    End Sub

    ''' <summary>
    ''' Hides month and hour cells whose text converts to 0, so a room with month 0 shows blank
    ''' cells instead of zeros.
    ''' </summary>
    Private Sub GridRoomPeaks_InitializeRow(sender As Object, e As InitializeRowEventArgs) Handles GridRoomPeaks.InitializeRow
        'Remove empty entries
        e.Row.Cells("MonthSpace").Hidden = CInt(e.Row.Cells("MonthSpace").Text) = 0
        e.Row.Cells("HourSpace").Hidden = CInt(e.Row.Cells("HourSpace").Text) = 0
    End Sub

    ''' <summary>
    ''' The grid shows only these 27 columns; each one belongs to exactly one group in
    ''' GridRoomPeaksGroupProperties.
    ''' </summary>
    Private ReadOnly Property GridRoomPeaksVisibleColumns As String()
        Get
            Return {
                "Name", "MonthSpace", "HourSpace",
                "DBulb", "Area", "RSH", "RLH", "QROOF", "QSKY_SOL", "QSKY_CON", "QWALL", "QPARTI", "QGLASS_SOL", "QGLASS_CON",
                "QFLOOR", "QLIGHT_CON", "QLIGHT_RAD", "QPEOP_CON", "QPEOP_RAD", "QPEOP_LAT",
                "QMISC_CON", "QMISC_RAD", "QMISC_LAT", "QVENT_SEN", "QVENT_LAT", "QINF_SEN", "QINF_LAT"
            }
        End Get
    End Property


    ''' <summary>
    ''' A new list is built on each read; the five groups cover 3, 4, 8, 8 and 4 columns, which
    ''' gives the 27 visible columns.
    ''' </summary>
    Public ReadOnly Property GridRoomPeaksGroupProperties As List(Of TSystem.Triple(Of String, String(), System.Drawing.Color))
        Get
            Dim lst As New List(Of TSystem.Triple(Of String, String(), System.Drawing.Color))
            lst.Add(New TSystem.Triple(Of String, String(), System.Drawing.Color)("GridGroupRooms", {"Name", "DBulb", "Area"}, System.Drawing.Color.White))
            lst.Add(New TSystem.Triple(Of String, String(), System.Drawing.Color)("GridGroupPeaks", {"MonthSpace", "HourSpace", "RSH", "RLH"}, System.Drawing.Color.White))
            lst.Add(New TSystem.Triple(Of String, String(), System.Drawing.Color)("GridGroupExternalLoads", {"QROOF", "QSKY_SOL", "QSKY_CON", "QWALL", "QPARTI", "QGLASS_SOL", "QGLASS_CON", "QFLOOR"}, System.Drawing.Color.White))
            lst.Add(New TSystem.Triple(Of String, String(), System.Drawing.Color)("GridGroupInternalLoads", {"QLIGHT_CON", "QLIGHT_RAD", "QPEOP_CON", "QPEOP_RAD", "QPEOP_LAT", "QMISC_CON", "QMISC_RAD", "QMISC_LAT"}, System.Drawing.Color.White))
            lst.Add(New TSystem.Triple(Of String, String(), System.Drawing.Color)("GridGroupAirLoads", {"QVENT_SEN", "QVENT_LAT", "QINF_SEN", "QINF_LAT"}, System.Drawing.Color.White))
            Return lst
        End Get
    End Property

#End Region


End Class
End Namespace
