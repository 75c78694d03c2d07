' Shows one flat's cooling-load results in two view-only grids and a label: hourly load
' percentages per month, a per-zone breakdown at the peak, and the peak load with its time. The
' constructor builds the ribbon toolset, the control list that supplies translations, and then the
' grids, in that order. A flat is supplied afterwards through SetFlat or WithFlat, and every
' refresh goes through UpdateGrids. The ribbon's load-type combo stores a new load type and
' rebuilds both grids, whose row and layout handlers read that stored type to pick highlight
' colours and hidden columns.
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Architectural.Elements.Components
Imports VelmeMex.Documents
Imports VelmeMex.Heating.Cooling
Imports VelmeMex.Heating.Cooling.Reports
Imports VelmeMex.Heating.Elements
Imports VelmeMex.Licensing
Imports VelmeMex.WindowsForms
Imports VelmeMex.WindowsForms.Infragistics.Grids
Imports VelmeMex.WindowsForms.Toolsets
Imports Infragistics.Win.UltraWinGrid
Imports VelmeMex.WindowsForms.Toolsets.Tool
Imports VelmeMex.Heating.Cooling.AshraeCalculationExtensions
Imports Units
Imports VelmeMex.Applications.WindowsForms
Imports VelmeMex.Applications
Imports VelmeMex.Localization

Namespace UI.CoolingLoad
''' <summary>
''' Panel hosted by the application shell, which talks to it through the implemented interfaces:
''' help topic, ribbon toolset, localization and string commands.
''' </summary>
Public Class pnlViewCoolingLoadProfiles
    Implements IHasHelp
    Implements IHasToolSet
    Implements ILocalizable
    Implements IRaisesGenericEvent
    Implements IReceivesActions

#Region "Events & Properties"

    Public Event GenericEvent As IRaisesGenericEvent.GenericEventEventHandler Implements IRaisesGenericEvent.GenericEvent
    Public Event GetTool As IHasToolSet.GetToolEventHandler Implements IHasToolSet.GetTool
    Public Event UpdateVisualisedToolset As IHasToolSet.UpdateVisualisedToolsetEventHandler Implements IHasToolSet.UpdateVisualisedToolset
    Public Event FocusRibbonTab(ByVal TabKey As String) Implements IHasToolSet.FocusRibbonTab
    Public Event DeleteRibbonGroupTools As IHasToolSet.DeleteRibbonGroupToolsEventHandler Implements IHasToolSet.DeleteRibbonGroupTools

    Public ReadOnly Property HelpTopic As String = "project/climatisation/cooling-loads-results/cooling-load-diagram" Implements IHasHelp.HelpTopic

    ''' <summary>
    ''' Holds the form's translated strings and unit labels. The grids take their translations from
    ''' it, so it must exist before InitializeGrids runs.
    ''' </summary>
    Private WithEvents _xControls As XControlList
    Private _Toolset As Toolset
    Private project As HeatingProject
    Private flat As Elements.Flat = Nothing
    ''' <summary>
    ''' Starts as SpaceLoad to match the combo's initial value set in
    ''' GetMonthAndLoadTypeRibbonGroup, so the grids and the ribbon agree before the user picks
    ''' anything.
    ''' </summary>
    Private loadType As CoolingLoadType = CoolingLoadType.SpaceLoad
    ''' <summary>
    ''' Power unit description, placed after the numbers in the zone grid's headers and in the peak
    ''' label.
    ''' </summary>
    Private UnitW As String
    Private _Units As VelmeMex.Units
    Public ReadOnly Property ToolSet As Toolset Implements IHasToolSet.ToolSet
        Get
            Return _Toolset
        End Get
    End Property

    Public ReadOnly Property ResxFiles As List(Of String) Implements ILocalizable.ResxFiles
        Get
            Return ResourceFiles.GetResxFiles(Name)
        End Get
    End Property

    ''' <summary>
    ''' Merged translated string from the control list. If the list has not been created yet, it
    ''' returns a visible placeholder such as "GridLoadProfiles_Text not found !!" rather than
    ''' throwing.
    ''' </summary>
    Private ReadOnly Property Strings(p1 As String, ParamArray param As String()) As String
        Get
            Return If(_xControls IsNot Nothing, _xControls.GetMergedString(p1, param), String.Format("{0} not found !!", p1))
        End Get
    End Property
#End Region
    ''' <summary>
    ''' Order matters here: units and the control list are set before Localize, which uses both, and
    ''' InitializeForm runs last because the grids need the control list's translations.
    ''' </summary>
    Public Sub New(project As HeatingProject)
        InitializeComponent()
        Fonts.SetFont(Me, True)

        Me.project = project
        _Units = project.Units
        _Toolset = GetToolset()
        _xControls = New XControlList(Me, $"Heating\{Name}", False)
        UnitW = VelmeMex.Units.UnitConverter.GetUnitDescription(Me.project.Units.Unit_Power, True)

        Localize(Application.Current.Language)

        InitializeForm()
    End Sub
    ''' <summary>
    ''' The grids must be created before XGrids is read, because that property returns the current
    ''' field values and would hold Nothing earlier.
    ''' </summary>
    Private Sub InitializeForm()
        InitializeGrids()

        XGrids.ToList.ForEach(Sub(x)
                                  x.CurrentUnits = project.Units.GetUnitDescriptions(False)
                                  x.Localize(Application.Current.Language, True)
                              End Sub)
    End Sub
    ''' <summary>
    ''' Fluent form of SetFlat, so a caller can construct the panel and bind a flat in one
    ''' expression.
    ''' </summary>
    Public Function WithFlat(flat As Elements.Flat) As pnlViewCoolingLoadProfiles
        SetFlat(flat)
        Return Me
    End Function
    ''' <summary>
    ''' The only way a flat is bound. Each call replaces the previous flat and rebuilds both grids
    ''' at once.
    ''' </summary>
    Public Sub SetFlat(flat As Elements.Flat)
        Me.flat = flat
        UpdateGrids()
    End Sub
    ''' <summary>
    ''' Builds a new array from the two fields on each read, so it reflects whatever grids currently
    ''' exist.
    ''' </summary>
    Private ReadOnly Property XGrids As XGrid()
        Get
            Return {xGridLoadProfiles, xGridZonePeakAnalysis}
        End Get
    End Property
    Private xGridLoadProfiles As XGrid
    Private xGridZonePeakAnalysis As XGrid
    ''' <summary>
    ''' Each grid shows only the columns listed in its VisibleColumns property and gets its layout
    ''' from the matching InitializeLayout method.
    ''' </summary>
    Private Sub InitializeGrids()
        xGridLoadProfiles = New XGrid(GridLoadProfiles, GridMode.View, Application.Current.Language, _xControls.Translations, Name, GridLoadProfilesVisibleColumns, 1)
        xGridLoadProfiles.SetInitiateGridMethod(AddressOf GridLoadProfiles_InitializeLayout)

        xGridZonePeakAnalysis = New XGrid(GridZonePeakAnalysis, GridMode.View, Application.Current.Language, _xControls.Translations, Name, GridZonePeakAnalysisVisibleColumns, 1)
        xGridZonePeakAnalysis.SetInitiateGridMethod(AddressOf GridZonePeakAnalysis_InitializeLayout)
    End Sub
    ''' <summary>
    ''' Does nothing until a flat has been set. Both data sources depend on loadType, so this runs
    ''' again whenever the load type changes.
    ''' </summary>
    Private Sub UpdateGrids()
        If flat Is Nothing Then Return

        'Update LoadProfile grid
        xGridLoadProfiles.Datasource = flat.GetCoolingLoadProfile(loadType, project.Units.Unit_Power, Application.Current.Language, project.CoolingSettings.SimulationMonths)
        ' Rebinding fires InitializeRow for every row, which highlights the peak hour using the
        ' flat and load type stored at this point.
        xGridLoadProfiles.Update(Nothing)
        GridLoadProfiles.Text = $"{flat.Name},  {Strings("GridLoadProfiles_Text")} "

        'Update ZonePeakAnalysis grid
        xGridZonePeakAnalysis.Datasource = flat.GetZonePeakAnalysis(loadType, project.Units.Unit_Power)
        xGridZonePeakAnalysis.Localize(Application.Current.Language, True)
        xGridZonePeakAnalysis.Update(Nothing)
        GridZonePeakAnalysis.Text = $"{flat.Name},  {Strings("GridZonePeakAnalysis_Text")}"
        ' Goes through the same command path as the ribbon, so headers and cells are resized to
        ' the new data.
        Action("columnautofit", Nothing)

        'Update the peak load time
        If Not Label2.Font.Bold Then Label2.Font = New Drawing.Font(Label2.Font, FontStyle.Bold)
        Label2.BackColor = BackcolorAccordingToLoadType(loadType)
        Label2.Text = GetPeakLoadAndTimeDescription(flat, loadType, UnitW, Application.Current.Language)
    End Sub

    Public Sub Localize(Language As String) Implements ILocalizable.Localize
        _xControls.Localize(Language)
        _xControls.CurrentUnits = _Units.GetUnitDescriptions(False)
        UnitsFunctions.ChangeUnitLabelsToProjectUnits(_Units, Me)
    End Sub

#Region "Tool"
    Private Function GetToolset() As Toolset
        ' Builds a toolset with two ribbon groups on the cooling-load tab: load type, and library
        ' and export commands.
        Dim MonthAndLoadTypeRibbonGroup As RibbonGroup = GetMonthAndLoadTypeRibbonGroup(Application.Current.Language, SimpleLocalization.L("Month", "Μήνας"))
        Dim libraryExportRibbonGroup As RibbonGroup = RibbonGroups.GetLibraryExportGroup(Application.Current.Language, Nothing, False, False, False)
        Return Toolset.GetToolset("TabCoolingLoad", String.Empty, New List(Of RibbonGroup) From {MonthAndLoadTypeRibbonGroup, libraryExportRibbonGroup})
    End Function
    Private Function GetMonthAndLoadTypeRibbonGroup(Language As String, caption As String) As RibbonGroup
        Dim MonthAndLoadTypeRibbonGroup As New RibbonGroup("GroupMonthAndLoadType", caption)
        MonthAndLoadTypeRibbonGroup.ToolsLayoutDirection = RibbonGroup.LayoutDirection.Vertical
        ' Each item carries the CoolingLoadType value, which UpdateMyToolset converts back with
        ' CInt when the selection changes.
        Dim LoadTypeCombo As Toolsets.Combobox = New Toolsets.Combobox("ComboLoadType", Toolsets.Combobox.ComboboxStyle.DropDownList, 100)
        LoadTypeCombo.Items.Add(New Toolsets.ComboboxItem(CoolingLoadType.SpaceLoad, SimpleLocalization.L("Space Load", "Φορτίο Χώρου"), ""))
        LoadTypeCombo.Items.Add(New Toolsets.ComboboxItem(CoolingLoadType.CoilLoad, SimpleLocalization.L("Coil Load", "Φορτίο Στοιχείου"), ""))
        LoadTypeCombo.Value = CoolingLoadType.SpaceLoad
        MonthAndLoadTypeRibbonGroup.Tools.Add(LoadTypeCombo)

        Return MonthAndLoadTypeRibbonGroup
    End Function

    ''' <summary>
    ''' Handles tool state changes forwarded from the ribbon. Both combo keys assume the event
    ''' arguments are ComboboxChangedEventArgs. Every key, handled or not, is then passed to the
    ''' toolset so its stored state stays in step.
    ''' </summary>
    Public Sub UpdateMyToolset(ToolKey As String, e As ToolStateChangedEventArgs) Implements IHasToolSet.UpdateMyToolset
        If ToolKey = "ComboMonth" Then
            Dim cce As ComboboxChangedEventArgs = CType(e, ComboboxChangedEventArgs)
            MonthChanged(CInt(cce.SelectedItem))
        End If

        If ToolKey = "ComboLoadType" Then
            Dim cce As ComboboxChangedEventArgs = CType(e, ComboboxChangedEventArgs)
            LoadTypeChanged(CInt(cce.SelectedItem))
        End If
        ToolSet.UpdateToolState(ToolKey, e)
    End Sub

    Private Sub MonthChanged(month As Integer)
    End Sub
    ''' <summary>
    ''' The field is set before UpdateGrids so that the row and layout handlers, which read
    ''' Me.loadType, see the new value during rebinding.
    ''' </summary>
    Private Sub LoadTypeChanged(loadType As CoolingLoadType)
        Me.loadType = loadType
        UpdateGrids()
    End Sub
#End Region
#Region "Actions"
    ''' <summary>
    ''' Commands are matched case-insensitively by lower-casing first, so "ColumnAutoFit" also
    ''' works. An unknown command returns False, which lets the caller know it was not handled here.
    ''' </summary>
    Public Function Action(cmd As String, Optional arg As Object = Nothing) As Boolean Implements IReceivesActions.Action
        cmd = cmd.ToLowerInvariant()
        Dim cmdActions = New Dictionary(Of String, System.Action) From {
            {"printpreview", Sub() PrintReport()},
            {"exportexcel", Sub() ExportToExcel()},
            {"columnautofit", Sub() AutoSizeColumns()}}

        If Not cmdActions.ContainsKey(cmd) Then Return False
        cmdActions(cmd).Invoke()
        Return True
    End Function

    ''' <summary>
    ''' Builds a one-section report for the current flat only. The document takes the section's
    ''' title, and print restriction and watermarking follow the current license.
    ''' </summary>
    Private Sub PrintReport()
        Dim dec = New Document("", Template.Reports("", Nothing), "VelmeMex", "", "", Now, "", True)
        dec.Sections.Add(New CoolingLoadProfiles(dec, project, {flat}))
        dec.Title = dec.Sections(0).Title
        dec.Sections(0).ForceEvenPageCount = False
        dec.IsPrintRestricted = Not License.Instance.Restrictions.CanPrint
        dec.IsWatermarked = License.Instance.Restrictions.WatermarkedReports
        PDFConverter.ProduceAndShow(dec, "", License.Instance.WatermarkText1)
    End Sub

    Private Sub AutoSizeColumns()
        ' Sizes to every row in the band, not just those on screen, so values in scrolled-off rows
        ' are not clipped.
        GridLoadProfiles.DisplayLayout.PerformAutoResizeColumns(False, PerformAutoSizeType.AllRowsInBand, True)
        GridZonePeakAnalysis.DisplayLayout.PerformAutoResizeColumns(False, PerformAutoSizeType.AllRowsInBand, True)
    End Sub
    Private Sub ExportToExcel()
        ' Both grids go to a single export, load profiles first.
        Dim grids As List(Of UltraGrid) = New List(Of UltraGrid) From {GridLoadProfiles, GridZonePeakAnalysis}
        ExportListOfDBGridToExcel(grids, "")
    End Sub

    Public Sub ProcessKeyStroke(lAlt As Boolean, lCtrl As Boolean, lShift As Boolean, KeyCode As Keys) Implements IReceivesActions.ProcessKeyStroke

    End Sub
#End Region
#Region "GridLoadProfiles"

    Private Sub GridLoadProfiles_InitializeLayout(layout As UltraGridLayout)
        Dim band As UltraGridBand = layout.Bands(0)

        ' Two header lines fit the hour and the unit, for example "07:00" over "[%]".
        band.ColHeaderLines = 2
        band.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[True]
        band.Override.RowSelectorNumberStyle = RowSelectorNumberStyle.ListIndex
        band.Override.HeaderClickAction = HeaderClickAction.Select
        band.Override.SelectTypeCol = SelectType.None
        band.Columns("Name").MinWidth = 120

        Dim col As UltraGridColumn
        Dim enumerator As ColumnEnumerator = band.Columns.GetEnumerator
        Do While enumerator.MoveNext()
            col = enumerator.Current
            ' Hour columns are the keys beginning with H. For key "H07", removing "H" gives "07",
            ' so the caption becomes "07:00" with "[%]" on the second line.
            If col.Key.ToLowerInvariant.StartsWith("h") Then
                col.Header.Caption = $"{col.Key.Replace("H", "")}:00{vbCrLf}[%]"
                col.MinWidth = 50
            End If
        Loop
    End Sub

    ''' <summary>
    ''' Name plus hours 1 to 24, keyed with two digits so they match the keys built in
    ''' InitializeRow.
    ''' </summary>
    Private ReadOnly Property GridLoadProfilesVisibleColumns As String()
        Get
            Return {"Name", "H01", "H02", "H03", "H04", "H05", "H06", "H07", "H08", "H09", "H10", "H11", "H12", "H13", "H14", "H15", "H16", "H17", "H18", "H19", "H20", "H21", "H22", "H23", "H24"}
        End Get
    End Property
    ''' <summary>
    ''' Highlights the single cell at the flat's peak month and hour, taking the space or coil peak
    ''' depending on the current load type.
    ''' </summary>
    Private Sub GridLoadProfiles_InitializeRow(sender As Object, e As InitializeRowEventArgs) Handles GridLoadProfiles.InitializeRow
        Dim row As HourlyComponentTableRow = CType(e.Row.ListObject, HourlyComponentTableRow)
        If flat Is Nothing Then Exit Sub
        Dim monthToHighlight As Integer
        Dim hourToHighlight As Integer
        If loadType = CoolingLoadType.SpaceLoad Then
            monthToHighlight = flat.MonthSpace
            hourToHighlight = flat.HourSpace
        Else
            monthToHighlight = flat.MonthCoil
            hourToHighlight = flat.HourCoil
        End If

        If row.Month = monthToHighlight Then
            ' The hour is zero-padded to match the column keys: a peak at hour 9 gives "H09" and
            ' hour 14 gives "H14".
            Dim colKey As String = $"H{hourToHighlight.ToString.PadLeft(2, "0"c)}"
            e.Row.Cells(colKey).Appearance.BackColor = BackcolorAccordingToLoadType(loadType)
        End If
    End Sub
#End Region
#Region "GridZonePeakAnalysis"
    ''' <summary>
    ''' Reads loadType while building the layout, so the latent and total columns are hidden for
    ''' space load and shown for coil load.
    ''' </summary>
    Private Sub GridZonePeakAnalysis_InitializeLayout(layout As UltraGridLayout)
        Dim band As UltraGridBand
        layout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[True]
        band = layout.Bands(0)
        ' Four header lines fit the longest captions, such as "Αισθητό φορτίο / από / Συναγωγή /
        ' unit".
        band.ColHeaderLines = 4
        band.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[True]
        band.Override.RowSelectorNumberStyle = RowSelectorNumberStyle.ListIndex
        band.Override.HeaderClickAction = HeaderClickAction.Select
        band.Override.SelectTypeCol = SelectType.None
        ' Groups the rows by GroupName in ascending order, and ExpandAll below opens every group
        ' so that all zones are visible.
        band.SortedColumns.Add("GroupName", False, True)

        layout.Override.HeaderPlacement = HeaderPlacement.FixedOnTop
        layout.Grid.Rows.ExpandAll(True)

        band.Columns("Name").Header.Caption = "Περιγραφή"

        band.Columns("SenCon").Header.Caption = $"Αισθητό φορτίο{vbCrLf}από{vbCrLf}Συναγωγή{vbCrLf}{UnitW}"
        band.Columns("SenCon").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Right
        band.Columns("SenCon").Format = "N1"

        band.Columns("SenRad").Header.Caption = $"Αισθητό φορτίο{vbCrLf}από{vbCrLf}Ακτινοβολία{vbCrLf}{UnitW}"
        band.Columns("SenRad").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Right
        band.Columns("SenRad").Format = "N1"

        band.Columns("RSH").Header.Caption = $"Φορτίο Χώρου{vbCrLf}Αισθητό{vbCrLf}(RSH){vbCrLf}{UnitW}"
        band.Columns("RSH").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Right
        band.Columns("RSH").Format = "N1"

        band.Columns("RLH").Header.Caption = $"Φορτίο Χώρου{vbCrLf}Λανθάνον{vbCrLf}(RLH){vbCrLf}{UnitW}"
        band.Columns("RLH").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Right
        band.Columns("RLH").Format = "N1"

        band.Columns("RSHplusRLH").Header.Caption = $"Φορτίο Χώρου{vbCrLf}Ολικό{vbCrLf}(RSH + RLH){vbCrLf}{UnitW}"
        band.Columns("RSHplusRLH").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Right
        band.Columns("RSHplusRLH").Format = "N1"

        ' The two empty lines push "[%]" onto the fourth header line, level with the units in the
        ' neighbouring columns.
        band.Columns("Percent").Header.Caption = $"Ποσοστό{vbCrLf}{vbCrLf}{vbCrLf}[%]"
        band.Columns("Percent").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Center
        band.Columns("Percent").Format = "N1"

        band.Columns("RLH").Hidden = (loadType = CoolingLoadType.SpaceLoad)
        band.Columns("RSHplusRLH").Hidden = (loadType = CoolingLoadType.SpaceLoad)
    End Sub

    Private ReadOnly Property GridZonePeakAnalysisVisibleColumns As String()
        Get
            Return {"Name", "SenCon", "SenRad", "RSH", "RLH", "RSHplusRLH", "Percent"}
        End Get
    End Property

    ''' <summary>
    ''' Colours only the totals row (Name "Σύνολο"), choosing the column that is visible for the
    ''' current load type: RSH for space load, and RSH plus RLH for coil load.
    ''' </summary>
    Private Sub GridZonePeakAnalysis_InitializeRow(sender As Object, e As InitializeRowEventArgs) Handles GridZonePeakAnalysis.InitializeRow
        Dim row As ZonePeakAnalysisTableRow = CType(e.Row.ListObject, ZonePeakAnalysisTableRow)
        If CStr(e.Row.Cells("Name").Value) = "Σύνολο" Then
            If loadType = CoolingLoadType.SpaceLoad Then
                e.Row.Cells("RSH").Appearance.BackColor = BackcolorAccordingToLoadType(loadType)
            Else
                e.Row.Cells("RSHplusRLH").Appearance.BackColor = BackcolorAccordingToLoadType(loadType)
            End If

        End If
    End Sub
#End Region

End Class

End Namespace
