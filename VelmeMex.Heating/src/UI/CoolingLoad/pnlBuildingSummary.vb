' Shows a heating project's per-zone cooling-load results in two grids, a zones summary and a set
' of checks, and answers ribbon commands to print, export to Excel and autofit columns. The
' constructor builds the toolset and a control list that supplies translations, then wraps both
' grids in XGrid objects with layout callbacks. Load and each return to visibility reapply units
' and language to the grids. WithUpdatedResults binds the building's flats to both grids and
' rebuilds the coloured column groups of the summary grid. Action maps command strings to the
' print, export and autofit routines.
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid
Imports System.ComponentModel
Imports VelmeMex.Applications
Imports VelmeMex.Applications.WindowsForms
Imports VelmeMex.Heating.Cooling.Reports
Imports VelmeMex.Licensing
Imports VelmeMex.Projects
Imports VelmeMex.WindowsForms
Imports VelmeMex.WindowsForms.Infragistics
Imports VelmeMex.WindowsForms.Toolsets
Imports VelmeMex.Applications.MainForms
Imports VelmeMex.Documents
Imports VelmeMex.Heating.Elements

Namespace UI.CoolingLoad
Public Class pnlBuildingSummary
    Implements IHasHelp
    Implements IHasToolSet
    Implements ILocalizable
    Implements IRaisesGenericEvent
    Implements IReceivesActions

#Region "Component Designer generated code "

    Public Sub New(project As HeatingProject)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        Fonts.SetFont(Me, True)
        Me.project = project
        _Toolset = Me.GetToolSet
        _Units = project.Units
        ' The control list must exist before InitializeGrids on the next line, because that method
        ' reads its Translations; swapping the two calls would fail with a null reference.
        _xControls = New XControlList(Me, "Heating\pnlViewZonesSummary", False)
        InitializeGrids()
    End Sub

#End Region

#Region "Fields"

    Public Event GenericEvent As VelmeMex.WindowsForms.IRaisesGenericEvent.GenericEventEventHandler Implements VelmeMex.WindowsForms.IRaisesGenericEvent.GenericEvent
    Public Event GetTool As VelmeMex.WindowsForms.Toolsets.IHasToolSet.GetToolEventHandler Implements VelmeMex.WindowsForms.Toolsets.IHasToolSet.GetTool
    Public Event UpdateVisualisedToolset As VelmeMex.WindowsForms.Toolsets.IHasToolSet.UpdateVisualisedToolsetEventHandler Implements VelmeMex.WindowsForms.Toolsets.IHasToolSet.UpdateVisualisedToolset
    Public Event FocusRibbonTab(TabKey As String) Implements VelmeMex.WindowsForms.Toolsets.IHasToolSet.FocusRibbonTab
    Public Event DeleteRibbonGroupTools(RibbonGroupKey As String) Implements VelmeMex.WindowsForms.Toolsets.IHasToolSet.DeleteRibbonGroupTools

    ''' <summary>
    ''' Both wrappers are created in InitializeGrids, and the XGrids property returns them together
    ''' so that settings can be applied to both in one pass.
    ''' </summary>
    Private xGridZonesSummary, xGridChecks As XGrid
    Private WithEvents _xControls As XControlList


    Public ReadOnly Property ToolSet As Toolset Implements IHasToolSet.ToolSet
    Private project As HeatingProject
    Private _Units As Units
#End Region

#Region "Construction"

    ''' <summary>
    ''' VisibleChanged repeats this call, so changes to units or language made while the panel was
    ''' hidden are picked up when it is shown again.
    ''' </summary>
    Private Sub pnlCoolingLoads_Load(sender As Object, e As EventArgs) Handles Me.Load
        InitializeForm()
    End Sub

#End Region

#Region "IHasHelp"
    Public ReadOnly Property HelpTopic() As String Implements IHasHelp.HelpTopic
        Get
            Return "project/climatisation/cooling-loads-results/zones-summary"
        End Get
    End Property
#End Region

#Region "Initialization of components"

    ''' <summary>
    ''' Default indexer, so Me("key") returns the localized string merged with any parameters;
    ''' before the control list exists it returns a placeholder that contains the key.
    ''' </summary>
    Default Friend ReadOnly Property strings(p1 As String, ParamArray param() As String) As String
        Get
            If _xControls Is Nothing Then Return $"{p1} not ... found !!"
            Return _xControls.GetMergedString(p1, param)
        End Get
    End Property

    Private ReadOnly Property XGrids As XGrid()
        Get
            Return {xGridZonesSummary, xGridChecks}
        End Get
    End Property

    Private Sub InitializeForm()
        XGrids.ToList.ForEach(
            Sub(x)
                ' Passes True here, whereas Localize passes False when setting units on the
                ' control list.
                x.CurrentUnits = project.Units.GetUnitDescriptions(True)
                x.Localize(Application.Current.Language, True)
            End Sub)
    End Sub


    ''' <summary>
    ''' Rebinds each grid to a new list of the building's flats and returns Me so the caller can
    ''' chain. Cast(Of Flat) throws if Flats holds any item that is not a Flat.
    ''' </summary>
    Public Function WithUpdatedResults() As pnlBuildingSummary
        GridZonesSummary.BringToFront()
        xGridZonesSummary.Datasource = project.Building.Flats.Cast(Of Flat).ToList
        xGridZonesSummary.Update(Nothing)

        GridZonesSummary.Text = Me("GridZonesSummary")
        ' Groups are rebuilt after the data update, so repeated calls end with the same three
        ' groups.
        AddGridZonesSummaryGroups()
        GridChecks.BringToFront()
        xGridChecks.Datasource = project.Building.Flats.Cast(Of Flat).ToList
        xGridChecks.Update(Nothing)
        GridChecks.Text = Me("GridChecks")
        Return Me
    End Function

    ''' <summary>
    ''' Clearing first keeps repeated calls from stacking duplicate groups. Each triple gives the
    ''' group key, which is also the translation key for the caption, then the member column keys,
    ''' then the back colour.
    ''' </summary>
    Private Sub AddGridZonesSummaryGroups()
        Grids.ClearGroups(GridZonesSummary.DisplayLayout)
        For Each grp In GridZonesSummaryGroupProperties
            ' Dictionary lookup, so a group key with no entry for the current language throws
            ' KeyNotFoundException.
            Grids.AddGroup(GridZonesSummary.DisplayLayout, grp.A, Translations(grp.A), grp.B, grp.C, Nothing)
        Next
    End Sub

#End Region

#Region " ILocalizable "

    Private Sub pnlCoolingLoads_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        If Not Visible Then Exit Sub
        InitializeForm()
    End Sub

    Private Sub InitializeGrids()
        xGridChecks = New XGrid(GridChecks, Grids.GridMode.Layout, Application.Current.Language, _xControls.Translations, Name, GridChecksVisibleColumns, 1)
        xGridChecks.SetInitiateGridMethod(AddressOf GridChecks_InitializeLayout)

        xGridZonesSummary = New XGrid(GridZonesSummary, Grids.GridMode.Layout, Application.Current.Language, _xControls.Translations, Name, GridZonesSummaryVisibleColumns, 1)
        xGridZonesSummary.SetInitiateGridMethod(AddressOf GridZonesSummary_InitializeLayout)
    End Sub

    Private ReadOnly Property Translations As Dictionary(Of String, String)
        Get
            ' Language keys are lower-cased, so "EN" and "en" reach the same table; an unknown
            ' language throws.
            Return _xControls.Translations(Application.Current.Language.ToLowerInvariant)
        End Get
    End Property

    ''' <summary>
    ''' Updates only the control list and unit labels. The grids take the new language from
    ''' InitializeForm when the panel next loads or becomes visible.
    ''' </summary>
    Public Sub Localize(Language As String) Implements VelmeMex.WindowsForms.ILocalizable.Localize
        _xControls.Localize(Language)
        _xControls.CurrentUnits = _Units.GetUnitDescriptions(False)
        UnitsFunctions.ChangeUnitLabelsToProjectUnits(_Units, Me)
    End Sub
    Public ReadOnly Property ResxFiles As List(Of String) Implements VelmeMex.WindowsForms.ILocalizable.ResxFiles
        Get
            Return Localization.ResourceFiles.GetResxFiles(Name)
        End Get
    End Property

#End Region

#Region "IHasToolSet"
    Private Function GetToolSet() As Toolset
        Dim LibraryExportGroup = RibbonGroups.GetLibraryExportGroup(Application.Current.Language, Nothing, False, False, False)
        ' One toolset on the "TabCoolingLoad" tab, holding only the library export group.
        Return Toolset.GetToolset("TabCoolingLoad", String.Empty, New List(Of RibbonGroup) From {LibraryExportGroup})
    End Function

    Public Sub UpdateMyToolset(ToolKey As String, e As ToolStateChangedEventArgs) Implements IHasToolSet.UpdateMyToolset
        ToolSet.UpdateToolState(ToolKey, e)
    End Sub
#End Region

#Region "IReceivesActions"

    ''' <summary>
    ''' Keystrokes are ignored; the panel responds only to Action commands.
    ''' </summary>
    Public Sub ProcessKeyStroke(lAlt As Boolean, lCtrl As Boolean, lShift As Boolean, KeyCode As Keys) Implements IReceivesActions.ProcessKeyStroke
    End Sub

    ''' <summary>
    ''' Returns False for an unknown command so the caller can route it elsewhere. Matching ignores
    ''' case: "ExportExcel" becomes "exportexcel", runs ExportToExcel and returns True. A Nothing
    ''' command throws at ToLowerInvariant.
    ''' </summary>
    Public Function Action([cmd] As String, Optional arg As Object = Nothing) As Boolean Implements IReceivesActions.Action
        cmd = cmd.ToLowerInvariant
        Dim commands = New Dictionary(Of String, System.Action) From {{"printpreview", Sub() PrintReport()},
                                                                      {"exportexcel", Sub() ExportToExcel()},
                                                                      {"columnautofit", Sub() AutoSizeColumns()}}
        If Not commands.ContainsKey(cmd) Then Return False
        commands(cmd).Invoke()
        Return True

    End Function

    Private Sub PrintReport()
        ' Builds a report with a single ZoneSummary section; the document takes its title from
        ' that section.
        Dim doc = New Document("",
                               Template.Reports("", Nothing), "VelmeMex", "", "",
                               DateTime.Now, "", True)

        doc.Sections.Add(New ZoneSummary(doc, project))
        doc.Title = doc.Sections(0).Title
        doc.Sections(0).ForceEvenPageCount = False
        ' The print restriction and watermark come from the current license and are set before the
        ' document is produced.
        doc.IsPrintRestricted = Not Licensing.License.Instance.Restrictions.CanPrint
        doc.IsWatermarked = Licensing.License.Instance.Restrictions.WatermarkedReports
        PDFConverter.ProduceAndShow(doc, "", Licensing.License.Instance.WatermarkText1)
    End Sub

    Private Sub AutoSizeColumns()
        ' Sizes columns to the content of every row in the band, not only the visible rows, for
        ' both grids.
        GridZonesSummary.DisplayLayout.PerformAutoResizeColumns(False, PerformAutoSizeType.AllRowsInBand, True)
        GridChecks.DisplayLayout.PerformAutoResizeColumns(False, PerformAutoSizeType.AllRowsInBand, True)
    End Sub

    Private Sub ExportToExcel()
        ' The zones summary goes first and the checks second in the exported workbook.
        Dim grids = New List(Of UltraGrid) From {GridZonesSummary, GridChecks}
        Global.VelmeMex.WindowsForms.Infragistics.Grids.ExportListOfDBGridToExcel(grids, "")
    End Sub

#End Region

#Region "GridZonesSummary"

    ''' <summary>
    ''' Registered as the layout callback for the summary grid. It shows the caption, allows four
    ''' header lines for long unit captions, numbers each row selector by row index, and keeps
    ''' header clicks from selecting columns.
    ''' </summary>
    Private Sub GridZonesSummary_InitializeLayout(layout As UltraGridLayout)
        layout.CaptionVisible = DefaultableBoolean.True
        With layout.Bands(0)
            .ColHeaderLines = 4
            .Override.RowSelectors = DefaultableBoolean.True
            .Override.RowSelectorNumberStyle = RowSelectorNumberStyle.RowIndex
            .Override.HeaderClickAction = HeaderClickAction.Select
            .Override.SelectTypeCol = SelectType.None
        End With
    End Sub

    ''' <summary>
    ''' The keys match those in GridZonesSummaryGroupProperties: 2 zone, 4 space-load and 3
    ''' coil-load columns, so all nine visible columns fall into exactly one group.
    ''' </summary>
    Private ReadOnly Property GridZonesSummaryVisibleColumns As String()
        Get
            Return New String() {
                "Name", "SystemNo",
                "RSH", "RLH", "MonthSpace", "HourSpace",
                "Coil", "MonthCoil", "HourCoil"}
        End Get
    End Property

    ''' <summary>
    ''' A new list is built on each read. Grids.AddGroup uses these entries as they stand in
    ''' AddGridZonesSummaryGroups.
    ''' </summary>
    Public ReadOnly Property GridZonesSummaryGroupProperties() As List(Of TSystem.Triple(Of String, String(), Color))
        Get
            Return New List(Of TSystem.Triple(Of String, String(), Color)) From {
                New TSystem.Triple(Of String, String(), Color)("GridGroupZone", {"Name", "SystemNo"}, Color.Pink),
                New TSystem.Triple(Of String, String(), Color)("GridGroupSpaceLoad", {"RSH", "RLH", "MonthSpace", "HourSpace"}, Color.Aqua),
                New TSystem.Triple(Of String, String(), Color)("GridGroupCoilLoad", {"Coil", "MonthCoil", "HourCoil"}, Color.LightYellow)
            }
        End Get
    End Property

#End Region

#Region "GridChecks"

    ''' <summary>
    ''' Applies the same layout settings as the summary grid; the checks grid gets no column groups.
    ''' </summary>
    Private Sub GridChecks_InitializeLayout(layout As UltraGridLayout)
        layout.CaptionVisible = DefaultableBoolean.True
        With layout.Bands(0)
            .ColHeaderLines = 4
            .Override.RowSelectors = DefaultableBoolean.True
            .Override.RowSelectorNumberStyle = RowSelectorNumberStyle.RowIndex
            .Override.HeaderClickAction = HeaderClickAction.Select
            .Override.SelectTypeCol = SelectType.None
        End With
    End Sub

    ''' <summary>
    ''' These columns are shown by the checks grid, which is bound to the same flats as the summary
    ''' grid.
    ''' </summary>
    Private ReadOnly Property GridChecksVisibleColumns As String()
        Get
            Return New String() {
                "Name", "SystemNo",
                "COIL", "AirConditionedArea", "AirConditionedVolume",
                "CoolingLoadPerArea", "CoolingLoadPerVolume"}
        End Get
    End Property

#End Region

End Class
End Namespace
