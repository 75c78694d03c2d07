' Shows a set of rooms in an Infragistics grid, with room data, heat losses and cooling loads in
' captioned column groups and summed footers. Initialize must run first: it loads the translations
' and stores the project. SetRooms then wraps GridRooms in an XGrid using those translations and
' the project's units. The layout handler reads the project's heat-loss standard to pick which
' loss columns form the second group.
Imports VelmeMex.Applications
Imports VelmeMex.WindowsForms.Infragistics
Imports VelmeMex.WindowsForms
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win
Imports System.Drawing
Namespace UI.CoolingLoad
Public Class pnlRoomsList
    Dim project As HeatingProject
    Dim rooms As IEnumerable(Of Room)
    Dim xGridRooms As WindowsForms.XGrid
    Dim translations As Dictionary(Of String, Dictionary(Of String, String))

    Public Sub Initialize(ByVal project As HeatingProject)
        ' Translations are keyed first by language, then by text key; the texts property looks
        ' them up by the lower-cased current language.
        translations = Localization.ResourceFiles.GetTranslations("Heating\pnlRoomCoolingLoads")
        Me.project = project
    End Sub


    ''' <summary>
    ''' Columns for both loss standards are listed; the layout handler decides which of them go into
    ''' the heat-loss group.
    ''' </summary>
    Dim VisibleColumns As String() = {"ArchRoom.Name", "Orientation", "ArchRoom.Thita_i", "Area", "Volume", "QN", "PhiTI", "PhiVI", "PhiRHi", "DIN4701_QT", "DIN4701_QINF", "DIN4701_QV", "RSH", "RLH", "COIL"}
    Public Sub SetRooms(rooms As IEnumerable(Of Room))
        ' A new XGrid is built on every call, using the translations and project stored by
        ' Initialize.
        xGridRooms = New WindowsForms.XGrid(GridRooms, WindowsForms.Infragistics.Grids.GridMode.Extended, Applications.Application.Current.Language, translations, Name)
        xGridRooms.VisibleColumns("") = VisibleColumns
        xGridRooms.CurrentUnits = project.Units.GetUnitDescriptions(False)
        ' ToList binds a fixed list rather than the caller's sequence.
        xGridRooms.Datasource = rooms.ToList()
        xGridRooms.Localize(Applications.Application.Current.Language, True)
    End Sub


    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
    End Sub

    Private ReadOnly Property texts As Dictionary(Of String, String)
        Get
            Return translations(Applications.Application.Current.Language.ToLowerInvariant())
        End Get
    End Property

    Private Sub GridRooms_InitializeLayout(sender As Object, e As InitializeLayoutEventArgs) Handles GridRooms.InitializeLayout
        Dim band = e.Layout.Bands(0)
        ' Four header lines leave room for long translated captions.
        band.ColHeaderLines = 4
        band.Override.RowSelectors = DefaultableBoolean.True
        band.Override.RowSelectorNumberStyle = RowSelectorNumberStyle.VisibleIndex
        Grids.ClearGroups(e.Layout)

        ' Only these columns get footer totals; the DIN4701 loss columns are never summed.
        Grids.AddSummaries(e.Layout, {"Area", "Volume", "QN", "PhiTI", "PhiVI", "PhiRHi", "RSH", "RLH", "COIL"}, SummaryType.Sum, Nothing)
        band.SummaryFooterCaption = texts("GridRooms_Summaries")

        Grids.AddGroup(e.Layout, "GROUP1", texts("GridRooms_GroupRoomData"), {"ArchRoom.Name", "Orientation", "ArchRoom.Thita_i", "Area", "Volume"}, Color.White, Nothing)

        ' Under any other standard, no heat-loss group is added.
        Select Case project.HeatingSettings.HeatLossStandard
            Case CentralHeating.HeatLoadCalculationStandard.EN12831
                Grids.AddGroup(e.Layout, "GROUP2", texts("GridRooms_GroupHeatLosses"), {"QN", "PhiTI", "PhiVI", "PhiRHi"}, Color.White, Nothing)
            Case CentralHeating.HeatLoadCalculationStandard.DIN4701
                Grids.AddGroup(e.Layout, "GROUP2", texts("GridRooms_GroupHeatLosses"), {"QN", "DIN4701_QT", "DIN4701_QINF", "DIN4701_QV"}, Color.White, Nothing)
        End Select

        Grids.AddGroup(e.Layout, "GROUP3", texts("GridRooms_GroupCoolingLoads"), {"RSH", "RLH", "COIL"}, Color.White, Nothing)

        band = Nothing
    End Sub
End Class
End Namespace
