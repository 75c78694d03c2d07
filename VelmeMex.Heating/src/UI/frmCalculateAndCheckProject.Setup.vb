' Sets up the calculate-and-check form by wiring the project, the after-calculation callback and
' localized text, then wrapping each result grid in an XGrid. Each XGrid is bound to its element
' type's visible-column list and to a layout routine. Manifolds, heat pumps, DHW boilers and
' buffer tanks share the generic InitiateGrids layout, while rooms, floor circuits, radiators, fan
' coil units, pipes and water volume each get a dedicated handler. XGrids and Grids gather the
' grids into arrays for bulk work, and InitializeForm pushes the project's unit descriptions into
' every XGrid. The constructor must create _Controls before InitializeGrids, because every XGrid
' reads its translations and the form Name.
Imports VelmeMex.Heating.Elements
Imports VelmeMex.WindowsForms
Imports VelmeMex.Applications
Imports VelmeMex.Piping.Elements
Imports VelmeMex.WindowsForms.Infragistics
Imports Infragistics

Namespace UI
Partial Public Class frmCalculateAndCheckProject
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Declared WithEvents so Handles clauses can attach to grid events; the first eleven grids get
    ''' XGrid wrappers, while GridErrors and GridWarnings are reached only through the Grids array.
    ''' </summary>
    Protected WithEvents GridHeatedRooms As Infragistics.Win.UltraWinGrid.UltraGrid
    Protected WithEvents GridUFHs As Infragistics.Win.UltraWinGrid.UltraGrid
    Protected WithEvents GridRadiators As Infragistics.Win.UltraWinGrid.UltraGrid
    Protected WithEvents GridFCUs As Infragistics.Win.UltraWinGrid.UltraGrid
    Protected WithEvents GridPipes As Infragistics.Win.UltraWinGrid.UltraGrid
    Protected WithEvents GridErrors As Infragistics.Win.UltraWinGrid.UltraGrid
    Protected WithEvents GridWarnings As Infragistics.Win.UltraWinGrid.UltraGrid
    Protected WithEvents GridWaterVolume As Infragistics.Win.UltraWinGrid.UltraGrid
    Protected WithEvents GridRoomsSummary As Infragistics.Win.UltraWinGrid.UltraGrid
    Protected WithEvents GridManifolds As Infragistics.Win.UltraWinGrid.UltraGrid
    Protected WithEvents GridHeatPumps As Infragistics.Win.UltraWinGrid.UltraGrid
    Protected WithEvents GridDHWBoilers As Infragistics.Win.UltraWinGrid.UltraGrid
    Protected WithEvents GridBufferTanks As Infragistics.Win.UltraWinGrid.UltraGrid

    ''' <summary>
    ''' Order matters: InitializeComponent must create the tabs and buttons before SetIcons touches
    ''' them, and _Controls must exist before the title, the info label and InitializeGrids read
    ''' translations from it.
    ''' </summary>
    Public Sub New(project As HeatingProject, afterCalculate As Action)
        InitializeComponent()
        _Project = project
        SetIcons()

        Me.afterCalculate = afterCalculate
        ' The localization key combines the heating prefix with the form's Name, so renaming the
        ' form changes which translation set is loaded.
        _Controls = New XControlList(Me, $"heating\{Name}", False)
        _Controls.Localize(Application.Current.Language)
        Me.Text = _Controls.GetString("Title")

        ' The climatisation tab is shown only when the licence reports the cooling loads module;
        ' otherwise the tab stays hidden.
        tabClimatisation.Tab.Visible = VelmeMex.Licensing.Utils.HasCoolingLoadsModule

        Call InitializeGrids()
        Me.LabelCurvesInfo.Text = _Controls.GetString("PressStartToBegin")
    End Sub

    ''' <summary>
    ''' Shared layout routine for grids whose element types need no dedicated formatting. It gives
    ''' numbered row selectors, blocks row deletion, makes a header click select the column and lets
    ''' the last column stretch to the grid width.
    ''' </summary>
    Private Sub InitiateGrids(layout As Win.UltraWinGrid.UltraGridLayout)

        With layout
            .Override.RowSelectors = Win.DefaultableBoolean.True
            .Override.RowSelectorNumberStyle = Win.UltraWinGrid.RowSelectorNumberStyle.ListIndex
            .Override.AllowDelete = Win.DefaultableBoolean.False
            .Override.HeaderClickAction = Win.UltraWinGrid.HeaderClickAction.Select
            .AutoFitStyle = Win.UltraWinGrid.AutoFitStyle.ExtendLastColumn
            ' Limiting band depth to 1 displays only the top-level band, so child collections of
            ' an element are not expanded as nested rows.
            .MaxBandDepth = 1
            With .Bands(0)
                ' Allows header captions to wrap across up to four lines, which keeps narrow
                ' columns with long translated titles readable.
                .ColHeaderLines = 4
            End With
        End With
    End Sub

    Private Sub InitializeGrids()
        ' Every grid is created the same way (read-write mode, current language, form
        ' translations, form Name as key), differing only in the column list and the layout
        ' callback registered right after.
        xGridHeatedRooms = New XGrid(GridHeatedRooms, WindowsForms.Infragistics.Grids.GridMode.ReadWrite, Application.Current.Language, _Controls.Translations, Name, Room.GridHeatedRoomsVisibleColumns, 1)
        xGridHeatedRooms.SetInitiateGridMethod(AddressOf GridHeatedRoomsSummary_InitializeLayout)
        xGridRoomsSummary = New XGrid(GridRoomsSummary, WindowsForms.Infragistics.Grids.GridMode.ReadWrite, Application.Current.Language, _Controls.Translations, Name, Room.GridAirConditionedRoomsVisibleColumns, 1)
        xGridRoomsSummary.SetInitiateGridMethod(AddressOf GridRoomsSummary_InitializeLayout)
        xGridUFHs = New XGrid(GridUFHs, WindowsForms.Infragistics.Grids.GridMode.ReadWrite, Application.Current.Language, _Controls.Translations, Name, UnderfloorCircuit.GridVisibleColumns, 1)
        xGridUFHs.SetInitiateGridMethod(AddressOf GridUFHs_InitializeLayout)
        xGridRadiators = New XGrid(GridRadiators, WindowsForms.Infragistics.Grids.GridMode.ReadWrite, Application.Current.Language, _Controls.Translations, Name, Radiator.GridVisibleColumns, 1)
        xGridRadiators.SetInitiateGridMethod(AddressOf GridRadiators_InitializeLayout)
        xGridFCUs = New XGrid(GridFCUs, WindowsForms.Infragistics.Grids.GridMode.ReadWrite, Application.Current.Language, _Controls.Translations, Name, FanCoilUnit.GridVisibleColumns, 1)
        xGridFCUs.SetInitiateGridMethod(AddressOf GridFCUs_InitializeLayout)
        xGridPipes = New XGrid(GridPipes, WindowsForms.Infragistics.Grids.GridMode.ReadWrite, Application.Current.Language, _Controls.Translations, Name, Elements.PipeRoute.GridVisibleColumns, 1)
        xGridPipes.SetInitiateGridMethod(AddressOf GridPipes_InitializeLayout)
        xGridManifolds = New XGrid(GridManifolds, WindowsForms.Infragistics.Grids.GridMode.ReadWrite, Application.Current.Language, _Controls.Translations, Name, Manifold.GridVisibleColumns, 1)
        xGridManifolds.SetInitiateGridMethod(AddressOf InitiateGrids)
        xGridHeatPumps = New XGrid(GridHeatPumps, WindowsForms.Infragistics.Grids.GridMode.ReadWrite, Application.Current.Language, _Controls.Translations, Name, HeatPump.GridVisibleColumns, 1)
        xGridHeatPumps.SetInitiateGridMethod(AddressOf InitiateGrids)
        xGridDHWBoilers = New XGrid(GridDHWBoilers, WindowsForms.Infragistics.Grids.GridMode.ReadWrite, Application.Current.Language, _Controls.Translations, Name, DHWBoiler.GridVisibleColumns, 1)
        xGridDHWBoilers.SetInitiateGridMethod(AddressOf InitiateGrids)
        xGridBufferTanks = New XGrid(GridBufferTanks, WindowsForms.Infragistics.Grids.GridMode.ReadWrite, Application.Current.Language, _Controls.Translations, Name, BufferTank.GridVisibleColumns, 1)
        xGridBufferTanks.SetInitiateGridMethod(AddressOf InitiateGrids)
        ' This column list is passed in the same position where the other grids receive their
        ' element type's visible-column list.
        Dim namesOfSummedColumns As String() = {"Name", "ElementType", "ModelName", "PipeLength", "Volume"}
        xGridWaterVolume = New XGrid(GridWaterVolume, WindowsForms.Infragistics.Grids.GridMode.ReadWrite, Application.Current.Language, _Controls.Translations, Name, namesOfSummedColumns, 1)
        xGridWaterVolume.SetInitiateGridMethod(AddressOf GridWaterVolume_InitializeLayout)
    End Sub

    Private Sub InitializeForm()
        ' The lambda runs once per grid, so GetUnitDescriptions is called eleven times;
        ' InitializeGrids must have run first or the array holds Nothing entries.
        XGrids.ToList().ForEach(Sub(x) x.CurrentUnits = _Project.Units.GetUnitDescriptions())
    End Sub

    ''' <summary>
    ''' Lists the eleven XGrid wrappers in tab order; the errors and warnings grids have no wrapper
    ''' and are absent here.
    ''' </summary>
    Private ReadOnly Property XGrids As XGrid()
        Get
            Return {xGridHeatedRooms,
                    xGridRoomsSummary,
                    xGridUFHs,
                    xGridRadiators,
                    xGridFCUs,
                    xGridPipes,
                    xGridManifolds,
                    xGridHeatPumps,
                    xGridDHWBoilers,
                    xGridBufferTanks,
                    xGridWaterVolume}
        End Get
    End Property

    ''' <summary>
    ''' Unlike XGrids, this returns all thirteen raw UltraGrid controls, including GridErrors and
    ''' GridWarnings, for operations that apply to every grid.
    ''' </summary>
    Private ReadOnly Property Grids As Win.UltraWinGrid.UltraGrid()
        Get
            Return New Win.UltraWinGrid.UltraGrid() {GridHeatedRooms,
                                                     GridRoomsSummary,
                                                     GridUFHs,
                                                     GridRadiators,
                                                     GridFCUs,
                                                     GridPipes,
                                                     GridManifolds,
                                                     GridHeatPumps,
                                                     GridDHWBoilers,
                                                     GridBufferTanks,
                                                     GridWaterVolume,
                                                     GridErrors,
                                                     GridWarnings}
        End Get
    End Property

    Private ReadOnly Property Translations As Dictionary(Of String, String)
        Get
            ' The language is lower-cased before the lookup, so the translation dictionary keys
            ' are expected in lower case.
            Return _Controls.Translations(Application.Current.Language.ToLowerInvariant())
        End Get
    End Property

    Private ReadOnly Property ExportFolder As String
        Get
            ' Assigning to the property name sets the value returned by the getter.
            ExportFolder = _Project.ReportSettings.ExportFolder
            ' For example, a configured folder of "   " or a path that no longer exists falls back
            ' to the folder holding the project file, such as C:\Jobs for C:\Jobs\house.prj.
            If ExportFolder.Trim = "" OrElse Not IO.Directory.Exists(ExportFolder) Then
                ExportFolder = IO.Path.GetDirectoryName(_Project.FileName)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Loads the form icon, one image per result tab and the button and label images from
    ''' application resources; this must run after InitializeComponent.
    ''' </summary>
    Private Sub SetIcons()
        Me.Icon = Imaging.Utils.GetIcon("common\calc_16x16.png", -1)
        tabHeatLoads.Tab.Appearance.Image = Imaging.Utils.GetImage("Common\thermocad.png")
        tabClimatisation.Tab.Appearance.Image = Imaging.Utils.GetImage("Common\klimacad_16x16.png")
        tabUFHs.Tab.Appearance.Image = Imaging.Utils.GetImage("Heating\floorheating_16.png")
        tabRadiators.Tab.Appearance.Image = Imaging.Utils.GetImage("Heating\radiator_16.png")
        tabFCUs.Tab.Appearance.Image = Imaging.Utils.GetImage("Common\fancoilunit.png")
        tabPipes.Tab.Appearance.Image = Imaging.Utils.GetImage("Common\pipe_rigid_16.png")
        tabManifolds.Tab.Appearance.Image = Imaging.Utils.GetImage("Common\manifold_double_16.png")
        tabHeatPumps.Tab.Appearance.Image = Imaging.Utils.GetImage("Common\heatpump_16.png")
        tabDHWBoilers.Tab.Appearance.Image = Imaging.Utils.GetImage("Common\boiler.png")
        tabBufferTanks.Tab.Appearance.Image = Imaging.Utils.GetImage("Common\boiler2.png")
        tabWaterVolume.Tab.Appearance.Image = Imaging.Utils.GetImage("Common\water_16.png")
        tabErrors.Tab.Appearance.Image = Imaging.Utils.GetImage("Common\data_error_16x16.png")
        tabWarnings.Tab.Appearance.Image = Imaging.Utils.GetImage("Common\exclamation_16.png")

        btnExportToExcel.Image = Imaging.Utils.GetImage("Common\export_excel.png")
        btnHelp.Image = Imaging.Utils.GetImage("Common\Help_Circle_Blue_16x16.png")
        btnStart.Image = Imaging.Utils.GetImage("Common\calc_16x16.png")
        Me.LabelCurvesInfo.Image = Imaging.Utils.GetImage("common\information_16.png")
    End Sub

    ''' <summary>
    ''' Layout handler registered for the heated rooms grid. It shows the caption, prevents column
    ''' selection on header click and adds a summed totals footer.
    ''' </summary>
    Private Sub GridHeatedRoomsSummary_InitializeLayout(layout As Win.UltraWinGrid.UltraGridLayout)
        layout.CaptionVisible = Win.DefaultableBoolean.True

        With layout.Bands(0)
            .ColHeaderLines = 4
            .Override.RowSelectors = Infragistics.Win.DefaultableBoolean.True
            .Override.RowSelectorNumberStyle = Infragistics.Win.UltraWinGrid.RowSelectorNumberStyle.ListIndex
            .Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.Select
            .Override.SelectTypeCol = Infragistics.Win.UltraWinGrid.SelectType.None
            ' N0 shows whole numbers with group separators, so a load of 1234.6 appears as 1,235
            ' in an English culture.
            .Columns("PhiTI").Format = "N0"
            .Columns("PhiVI").Format = "N0"
            .Columns("PhiRHi").Format = "N0"
            .Columns("QN").Format = "N0"
            Dim sNamesOfSummedColumns = {"Area", "Volume", "Vex_i", "Vsu_i", "Vmech_inf_i", "Vi", "PhiTI", "PhiVI",
                                         "PhiRHi", "QN"}
            ' Adds a Sum summary for each listed column; these column names must exist in the band
            ' or the Columns lookups above fail.
            WindowsForms.Infragistics.Grids.AddSummaries(layout, sNamesOfSummedColumns, Infragistics.Win.UltraWinGrid.SummaryType.Sum, Nothing)
            ' The footer caption is a fixed string and is not taken from the form's translations.
            .SummaryFooterCaption = "Totals"
        End With
    End Sub

End Class
End Namespace
