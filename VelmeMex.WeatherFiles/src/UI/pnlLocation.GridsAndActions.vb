' Lets a user edit one weather location and view the weather data computed for it, through two
' editable monthly grids and three read-only hourly grids. The monthly weather and radiation grids
' are bound to the lists of the location given to ActiveLocation, so edits go straight into that
' location. Choosing a node in the weather file tree binds that node's hourly values to the
' matching hourly grid and brings that grid to the front. The type of the selected node's Tag also
' decides what the print and Excel export commands produce. Creating a weather file checks the
' location's data, asks for confirmation, computes the outside air, SHGF and sol-air data on the
' location, raises DataChanged and reloads the tree.
Imports VelmeMex.Applications
Imports VelmeMex.Applications.WindowsForms
Imports VelmeMex.Documents
Imports VelmeMex.Geometry
Imports VelmeMex.Imaging
Imports VelmeMex.Licensing
Imports VelmeMex.Localization
Imports VelmeMex.Undo
Imports VelmeMex.Units
Imports VelmeMex.WindowsForms
Imports VelmeMex.WindowsForms.Infragistics

Namespace UI
    Partial Public Class pnlLocation
        Inherits UserControl
        Implements IReceivesActions, ILocalizable, IDataChanger, IRaisesGenericEvent

        ''' <summary>
        ''' The type of each node's Tag (ToAir, TeAir, SHGF or none) decides which grid a selection
        ''' shows, and what gets printed or exported.
        ''' </summary>
        Private WithEvents WeatherFileTree As New SearchableTreeView(False, "<Search>", "<No results found.>")

        ''' <summary>
        ''' Supplies the translations, unit descriptions and datasource binding for the panel's
        ''' plain controls. The Strings indexer and every grid depend on it, so the constructor
        ''' assigns it before building the grids.
        ''' </summary>
        Private WithEvents _Controls As XControlList
        Private WithEvents _xGridWeather As XGrid
        Private WithEvents _xGridRadiation As XGrid
        Private _Locked As Boolean = False

        ''' <summary>
        ''' Looks up a translated text by key, merging in any parameters, such as the location name
        ''' in the weather file messages. Before _Controls exists it returns a placeholder instead,
        ''' e.g. Strings("SUM") gives "SUM not found".
        ''' </summary>
        Default Friend ReadOnly Property Strings(p1 As String, ParamArray param As String()) As String
            Get
                If _Controls Is Nothing Then Return String.Format("{0} not found", p1)
                Return _Controls.GetMergedString(p1, param)
            End Get
        End Property

        ''' <summary>
        ''' Unit text used in the SHGF column headers, which add "/m²" to it.
        ''' </summary>
        Private ReadOnly Property UnitPwo() As String
            Get
                Return UnitConverter.GetUnitDescription(_Units.Unit_Power, False)
            End Get
        End Property

        ''' <summary>
        ''' Unit text shown under the sol-air temperature column headers.
        ''' </summary>
        Private ReadOnly Property UnitT() As String
            Get
                Return UnitConverter.GetUnitDescription(_Units.Unit_Temperature, True)
            End Get
        End Property


        ''' <summary>
        ''' The value must not be Nothing, and the constructor must have run, since the setter reads
        ''' the location and uses _Controls and both monthly grids.
        ''' </summary>
        Public Property ActiveLocation() As Location
            Get
                Return _Location
            End Get
            Set(value As Location)
                _Location = value
                ' Region and country are bound only when the location has a country, so a location
                ' without one leaves those controls bound to whatever they held before.
                If _Location.Country IsNot Nothing Then
                    _Controls.SetDatasource(_Location.Country.Region, "Regions")
                    _Controls.SetDatasource(_Location.Country, "Countries")
                End If
                _Controls.SetDatasource(_Location, "Locations")
                ' A location stored without its monthly values (radiation) gets the twelve months a
                ' new location starts with, so that the grid lists the months to fill in.
                If Not _Location.MonthlyRadiation.Any() Then
                    For month As Integer = 1 To 12
                        _Location.MonthlyRadiation.Add(New Radiation With {.Month = month})
                    Next
                End If
                ' The grids are bound only after the radiation list has been filled, so the
                ' radiation grid starts out with twelve rows.
                _xGridWeather.Datasource = _Location.MonthlyWeather
                _xGridRadiation.Datasource = _Location.MonthlyRadiation
            End Set
        End Property

        Public ReadOnly Property ResxFiles() As List(Of String) Implements ILocalizable.ResxFiles
            Get
                Return ResourceFiles.GetResxFiles(Name)
            End Get
        End Property

        ''' <summary>
        ''' Only the two monthly grids switch between ReadOnly and EditOnly. The hourly grids were
        ''' created ReadOnly and stay that way.
        ''' </summary>
        Public Property Locked() As Boolean
            Get
                Return _Locked
            End Get
            Set(value As Boolean)
                _Locked = value
                _xGridWeather.Mode = If(value, Grids.GridMode.ReadOnly, Grids.GridMode.EditOnly)
                _xGridRadiation.Mode = If(value, Grids.GridMode.ReadOnly, Grids.GridMode.EditOnly)
                ' Also applies the lock state to the panel's other controls, through the shared
                ' LockControls helper.
                Applications.WindowsForms.Controls.LockControls(Me, value, True, Nothing)
            End Set
        End Property

        ''' <summary>
        ''' Each step depends on the ones before it. _Controls and _Units must exist before
        ''' InitializeGrids reads their translations and unit descriptions, and Localize runs last
        ''' because it updates the grids.
        ''' </summary>
        Public Sub New(units As Units)
            ' This call is required by the designer.
            InitializeComponent()

            ' Add any initialization after the InitializeComponent() call.
            SetFont(Me, True)
            SetIcons()

            _Controls = New XControlList(Me, Name, Application.Current.Language, False)
            _Units = units

            ' The tree fills the left pane of the split. The grids share the right pane, where
            ' BringToFront decides which one is visible.
            WeatherFileTree = New SearchableTreeView(False, "<Search>", "<No results found.>")
            SplitTreeAndUltraGrids.Panel1.Controls.Add(WeatherFileTree)
            WeatherFileTree.Dock = DockStyle.Fill

            InitializeGrids()

            Localize(Application.Current.Language)

            ' The language name is compared case-insensitively. Any language other than "greek"
            ' selects the English option.
            If Application.Current.Language.ToLowerInvariant = "greek" Then
                optGreek.Checked = True
            Else
                optEnglish.Checked = True
            End If
            UpdateUnboundControls()
        End Sub

        ''' <summary>
        ''' Each XGrid gets its own list of visible columns and an initiate method that it calls
        ''' with the grid layout to set headers, groups and locks. The two monthly grids are
        ''' editable, and the three hourly grids are read-only.
        ''' </summary>
        Private Sub InitializeGrids()
            _xGridWeather = New XGrid(DBGridExternalAir, Grids.GridMode.EditOnly, Application.Current.Language, _Controls.Translations, Name, GridWeatherVisibleColumns, 1)
            _xGridWeather.ShowSymbols = False
            _xGridWeather.CurrentUnits = _Units.GetUnitDescriptions(True)
            _xGridWeather.SetInitiateGridMethod(AddressOf InitiateGridWeather)

            _xGridRadiation = New XGrid(DBGridMeanRadiationPerMonth, Grids.GridMode.EditOnly, Application.Current.Language, _Controls.Translations, Name, GridMeanRadiationPerMonthVisibleColumns, 1)
            _xGridRadiation.ShowSymbols = False
            _xGridRadiation.CurrentUnits = _Units.GetUnitDescriptions(True)
            _xGridRadiation.SetInitiateGridMethod(AddressOf InitiateDBGridMeanRadiationPerMonth)

            ' The outside air grid uses an inline column list rather than a property. It gets no
            ' units here, only in Localize.
            _xGridToAir = New XGrid(GridToAir, Grids.GridMode.ReadOnly, Application.Current.Language, _Controls.Translations, Name, New String() {"Hour", "DryBulbTemp", "RelativeHumidity", "HumidityRatio"}, 1)
            _xGridToAir.ShowSymbols = False
            _xGridToAir.SetInitiateGridMethod(AddressOf InitiateGridToAir)

            _xGridTeAir = New XGrid(GridTeAir, Grids.GridMode.ReadOnly, Application.Current.Language, _Controls.Translations, Name, GridTeAirVisibleColumns, 1)
            _xGridTeAir.ShowSymbols = False
            _xGridTeAir.SetInitiateGridMethod(AddressOf InitiateGridTeAir)

            _xGridSHGF = New XGrid(GridSHGF, Grids.GridMode.ReadOnly, Application.Current.Language, _Controls.Translations, Name, GridSHGFVisibleColumns, 1)
            _xGridSHGF.ShowSymbols = False
            _xGridSHGF.SetInitiateGridMethod(AddressOf InitiateGridSHGF)
        End Sub

        ''' <summary>
        ''' Project units are applied to the labels before the texts are translated. Only the two
        ''' monthly grids are re-localized here. The hourly grids get their units here but are
        ''' localized only when a tree node binds data to them.
        ''' </summary>
        Public Sub Localize(Language As String) Implements ILocalizable.Localize
            ChangeUnitLabelsToProjectUnits(_Units, Me)

            _Controls.CurrentUnits = _Units.GetUnitDescriptions(False)
            _Controls.Localize(Language)

            _xGridWeather.CurrentUnits = _Units.GetUnitDescriptions(True)
            _xGridWeather.Localize(Language, True)

            _xGridRadiation.CurrentUnits = _Units.GetUnitDescriptions(True)
            _xGridRadiation.Localize(Language, True)

            _xGridTeAir.CurrentUnits = _Units.GetUnitDescriptions(True)
            _xGridToAir.CurrentUnits = _Units.GetUnitDescriptions(True)
            _xGridSHGF.CurrentUnits = _Units.GetUnitDescriptions(True)
        End Sub

        Private Sub SetIcons()
            PictureBox1.Image = GetImage("common\note_write.png")
            tabGeneral.Tab.Appearance.Image = GetImage("Common\company_16x16.png")
            tabCoordinates.Tab.Appearance.Image = GetImage("Drawings\ortho_16.png")
            tabSummer.Tab.Appearance.Image = GetImage("Common\summer16x16.png")
            tabWinter.Tab.Appearance.Image = GetImage("Common\winter16x16.png")
            tabWeatherFile.Tab.Appearance.Image = GetImage("Common\weather_16x16.png")
            tabMeanMonthlyValues.Tab.Appearance.Image = GetImage("Common\calendar16x16.png")
        End Sub

        Private ReadOnly Property GridWeatherVisibleColumns() As String()
            Get
                Return New String() {"MonthName", "WindVelocity", "TdbMax", "TdbMin", "DailyRange", "RelativeHumidity"}
            End Get
        End Property

        ''' <summary>
        ''' Four header lines leave room for long wrapped captions. Row selectors show row numbers,
        ''' and MonthName and DailyRange are locked so the user cannot type into them.
        ''' </summary>
        Private Sub InitiateGridWeather(layout As Infragistics.Win.UltraWinGrid.UltraGridLayout)
            With layout.Bands(0)
                .ColHeaderLines = 4
                .Override.RowSelectors = Infragistics.Win.DefaultableBoolean.True
                .Override.RowSelectorNumberStyle = Infragistics.Win.UltraWinGrid.RowSelectorNumberStyle.RowIndex
                _xGridWeather.LockColumns(New String() {"MonthName", "DailyRange"}, True)
            End With
        End Sub

        Private ReadOnly Property GridSHGFVisibleColumns() As String()
            Get
                Return New String() {"SolarTime", "DirectSol", "N", "NNE", "NE", "ENE", "E", "ESE", "SE", "SSE", "S", "SSW", "SW", "WSW", "W", "WNW", "NW", "NNW", "HOR"}
            End Get
        End Property

        ''' <summary>
        ''' Every column after the first two is treated as an orientation. Its caption is the
        ''' translated orientation name, then "(I)", then the unit, on three lines. For example, key
        ''' "S" with a power unit of W gives the orientation name, "(I)" and "[W/m²]".
        ''' </summary>
        Private Sub InitiateGridSHGF(layout As Infragistics.Win.UltraWinGrid.UltraGridLayout)
            With layout.Bands(0)
                .ColHeaderLines = 3
                .Override.RowSelectors = Infragistics.Win.DefaultableBoolean.True
                For Each col As Infragistics.Win.UltraWinGrid.UltraGridColumn In .Columns
                    If col.Index > 1 Then
                        col.Header.Caption = String.Format("{0}{1}(I){2}[{3}/m²]", orienToStr(col.Key, Application.Current.Language), vbCrLf, vbCrLf, UnitPwo)
                    End If
                Next
                ' This is set after the loop, so the DirectSol column keeps this caption even if
                ' its index is above 1. The caption text depends on the language.
                .Columns("DirectSol").Header.Caption = String.Format("{0}{1}[{2}/m²]", L(String.Format("Direct{0}irradiation", vbCrLf), String.Format("Αμεση{0}ακτινοβολία", vbCrLf)), vbCrLf, UnitPwo)
            End With
        End Sub

        Private ReadOnly Property GridTeAirVisibleColumns() As String()
            Get
                Return New String() {"Hour", "TE_N", "TE_NNE", "TE_NE", "TE_ENE", "TE_E", "TE_ESE", "TE_SE", "TE_SSE", "TE_S", "TE_SSW", "TE_SW", "TE_WSW", "TE_W", "TE_WNW", "TE_NW", "TE_NNW", "TE_HOR"}
            End Get
        End Property

        ''' <summary>
        ''' The "TE_" prefix is stripped before the orientation lookup, so key "TE_NNE" is looked up
        ''' as "NNE". The temperature unit goes on the third header line.
        ''' </summary>
        Private Sub InitiateGridTeAir(layout As Infragistics.Win.UltraWinGrid.UltraGridLayout)
            With layout.Bands(0)
                .ColHeaderLines = 3
                .Override.RowSelectors = Infragistics.Win.DefaultableBoolean.True
                For Each col As Infragistics.Win.UltraWinGrid.UltraGridColumn In .Columns
                    If col.Index > 1 Then
                        col.Header.Caption = String.Format("{0}{1}(Te){2}{3}", orienToStr(col.Key.Replace("TE_", ""), Application.Current.Language), vbCrLf, vbCrLf, UnitT)
                    End If
                Next
            End With
        End Sub

        Private Sub InitiateGridToAir(layout As Infragistics.Win.UltraWinGrid.UltraGridLayout)
            ' Row selectors are set on the layout-wide Override, so they apply to every band,
            ' unlike the other grids where only band 0 gets them.
            layout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.True
            layout.Bands(0).ColHeaderLines = 3
        End Sub

        Private ReadOnly Property GridMeanRadiationPerMonthVisibleColumns() As String()
            Get
                Return New String() {"MonthName", "Thita_e", "Thita_e_day", "X_e", "H_D", "I_HOR", "I_N_90", "I_NE_90", "I_E_90", "I_SE_90", "I_S_90", "I_SW_90", "I_W_90", "I_NW_90", "I_N_45", "I_NE_45", "I_E_45", "I_SE_45", "I_S_45", "I_SW_45", "I_W_45", "I_NW_45"}
            End Get
        End Property

        ''' <summary>
        ''' Existing groups are cleared first, so running this again on the same layout does not add
        ''' the four groups twice.
        ''' </summary>
        Private Sub InitiateDBGridMeanRadiationPerMonth(layout As Infragistics.Win.UltraWinGrid.UltraGridLayout)
            layout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.True
            layout.Override.RowSelectorNumberStyle = Infragistics.Win.UltraWinGrid.RowSelectorNumberStyle.RowIndex
            layout.Bands(0).ColHeaderLines = 4
            Grids.ClearGroups(layout)
            _xGridRadiation.LockColumns(New String() {"MonthName"}, True)
            Grids.AddGroup(layout, "Month", Strings("DBGridMeanRadiationPerMonth_Group_Month"), New String() {"MonthName", "Thita_e", "Thita_e_day", "X_e"}, Color.WhiteSmoke, Nothing)
            Grids.AddGroup(layout, "HOR", Strings("DBGridMeanRadiationPerMonth_Group_HOR"), New String() {"I_HOR", "H_D"}, Color.Azure, Nothing)
            Grids.AddGroup(layout, "90Deg", Strings("DBGridMeanRadiationPerMonth_Group_90Deg"), New String() {"I_N_90", "I_NE_90", "I_E_90", "I_SE_90", "I_S_90", "I_SW_90", "I_W_90", "I_NW_90"}, Color.Aquamarine, Nothing)
            Grids.AddGroup(layout, "45Deg", Strings("DBGridMeanRadiationPerMonth_Group_45Deg"), New String() {"I_N_45", "I_NE_45", "I_E_45", "I_SE_45", "I_S_45", "I_SW_45", "I_W_45", "I_NW_45"}, Color.AntiqueWhite, Nothing)
            ' A sum is shown for H_D and every irradiation column. Thita_e, Thita_e_day and X_e
            ' get no sum.
            Grids.AddSummaries(layout, New String() {"H_D", "I_HOR", "I_N_90", "I_NE_90", "I_E_90", "I_SE_90", "I_S_90", "I_SW_90", "I_W_90", "I_NW_90", "I_N_45", "I_NE_45", "I_E_45", "I_SE_45", "I_S_45", "I_SW_45", "I_W_45", "I_NW_45"}, Infragistics.Win.UltraWinGrid.SummaryType.Sum, Nothing)
            layout.Bands(0).SummaryFooterCaption = Strings("SUM")
        End Sub

        ''' <summary>
        ''' Commands are matched case-insensitively. Unknown commands are ignored, and the result is
        ''' True in every case.
        ''' </summary>
        Public Function Action(cmd As String, Optional arg As Object = Nothing) As Boolean Implements IReceivesActions.Action
            Select Case cmd.ToLowerInvariant
                Case "printpreview" : PrintReport()
                Case "columnautofit"
                    AutoSizeColumns()
                Case "exportexcel"
                    ExportToExcel()
            End Select
            Return True
        End Function

        ''' <summary>
        ''' Only the three hourly grids are auto-sized. The monthly grids keep their widths.
        ''' </summary>
        Private Sub AutoSizeColumns()
            GridSHGF.DisplayLayout.PerformAutoResizeColumns(False, Infragistics.Win.UltraWinGrid.PerformAutoSizeType.None, True)
            GridTeAir.DisplayLayout.PerformAutoResizeColumns(False, Infragistics.Win.UltraWinGrid.PerformAutoSizeType.None, True)
            GridToAir.DisplayLayout.PerformAutoResizeColumns(False, Infragistics.Win.UltraWinGrid.PerformAutoSizeType.None, True)
        End Sub

        Private Sub ExportToExcel()
            If WeatherFileTree.SelectedNode Is Nothing Then Return
            ' A selected node without a Tag exports the monthly weather grid. A Tag of any other
            ' unlisted type exports nothing.
            If WeatherFileTree.SelectedNode.Tag Is Nothing Then
                Grids.ExportDBGridToExcel(DBGridExternalAir, "")
            ElseIf TypeOf WeatherFileTree.SelectedNode.Tag Is ToAir Then
                Grids.ExportDBGridToExcel(GridToAir, "")
            ElseIf TypeOf WeatherFileTree.SelectedNode.Tag Is TeAir Then
                Grids.ExportDBGridToExcel(GridTeAir, "")
            ElseIf TypeOf WeatherFileTree.SelectedNode.Tag Is SHGF Then
                Grids.ExportDBGridToExcel(GridSHGF, "")
            End If
        End Sub

        ''' <summary>
        ''' The report covers only the month of the selected node, passed as a one-element array. A
        ''' node whose Tag is not SHGF, TeAir or ToAir produces no document.
        ''' </summary>
        Private Sub PrintReport()
            If WeatherFileTree.SelectedNode Is Nothing Then Return
            Dim document1 As New Document("", Template.Reports("", Nothing), "VelmeMex", "", "", Date.Now, "", True)

            If TypeOf WeatherFileTree.SelectedNode.Tag Is SHGF Then
                document1.Sections.Add(New WeatherFiles.Reports.SolarHeatGainFactors(document1, ActiveLocation, New Integer() {CType(WeatherFileTree.SelectedNode.Tag, SHGF).Month}, _Units, ""))
            ElseIf TypeOf WeatherFileTree.SelectedNode.Tag Is TeAir Then
                document1.Sections.Add(New WeatherFiles.Reports.SolarAirTemperatures(document1, ActiveLocation, New Integer() {CType(WeatherFileTree.SelectedNode.Tag, TeAir).Month}, _Units, ""))
            ElseIf TypeOf WeatherFileTree.SelectedNode.Tag Is ToAir Then
                document1.Sections.Add(New WeatherFiles.Reports.OutsideAirConditions(document1, ActiveLocation, New Integer() {CType(WeatherFileTree.SelectedNode.Tag, ToAir).Month}, _Units, ""))
            Else
                Return
            End If


            ' The document takes its title from its one section, and its print and watermark
            ' settings from the current license.
            document1.Title = document1.Sections(0).Title
            document1.Sections(0).ForceEvenPageCount = False
            document1.IsPrintRestricted = Not License.Instance.Restrictions.CanPrint
            document1.IsWatermarked = License.Instance.Restrictions.WatermarkedReports
            PDFConverter.ProduceAndShow(document1, "", License.Instance.WatermarkText1)
        End Sub

        ''' <summary>
        ''' Refreshes the bound controls and all five grids, for example after the location has been
        ''' changed outside this panel.
        ''' </summary>
        Public Sub UpdateControls()
            _Controls.Update("")
            _xGridRadiation.Update(Nothing)
            _xGridWeather.Update(Nothing)
            _xGridToAir.Update(Nothing)
            _xGridTeAir.Update(Nothing)
            _xGridSHGF.Update(Nothing)
        End Sub

        ''' <summary>
        ''' Nodes whose Tag is none of the three types leave every grid as it is.
        ''' </summary>
        Private Sub WeatherFileTree_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles WeatherFileTree.AfterSelect
            Select Case True
                Case TypeOf e.Node.Tag Is ToAir
                    _xGridToAir.Datasource = CType(e.Node.Tag, ToAir).HourlyValues
                    _xGridToAir.Localize(Application.Current.Language, True)
                    ' ToAir nodes sit one level below their parent, so the caption uses the parent
                    ' and the node. TeAir and SHGF nodes sit one level deeper, so their captions
                    ' also include the grandparent.
                    GridToAir.Text = String.Format("{0}, {1}, {2}", e.Node.Parent.Text, e.Node.Text, L("Outside air profile", "Προφιλ εξωτερικού αέρα"))
                    GridToAir.BringToFront()
                Case TypeOf e.Node.Tag Is TeAir
                    _xGridTeAir.Datasource = CType(e.Node.Tag, TeAir).HourlyValues
                    _xGridTeAir.Localize(Application.Current.Language, True)
                    _xGridTeAir.Update(Nothing)
                    GridTeAir.Text = String.Format("{0}, {1}, {2}", e.Node.Parent.Parent.Text, e.Node.Parent.Text, e.Node.Text)
                    GridTeAir.BringToFront()
                Case TypeOf e.Node.Tag Is SHGF
                    _xGridSHGF.Datasource = CType(e.Node.Tag, SHGF).HourlyValues
                    _xGridSHGF.Localize(Application.Current.Language, True)
                    _xGridSHGF.Update(Nothing)
                    GridSHGF.Text = String.Format("{0}, {1}, {2}", e.Node.Parent.Parent.Text, e.Node.Parent.Text, e.Node.Text)
                    GridSHGF.BringToFront()
            End Select
        End Sub

        Private Sub buttonCreateWeatherFile_Click(sender As Object, e As EventArgs)
            ' The name shown in the messages follows the interface language. Greek uses Name, and
            ' any other language uses NameEnglish.
            Dim locationname As String = If(Application.Current.Language.ToLowerInvariant = "greek", ActiveLocation.Name, ActiveLocation.NameEnglish)
            ' Latitude must lie in the range from 0 up to but not including 90. For example, 90.0
            ' and -5.0 are both rejected before any data is checked.
            If ActiveLocation.Latitude < 0.0 OrElse ActiveLocation.Latitude >= 90.0 Then
                MsgBox(Strings("Message_LatitudeMustBeLessThan90"), MsgBoxStyle.Exclamation, Strings("Message_WeatherFileCreationTitle"))
                Return
            End If
            ' An empty weather list and a list with no valid month show different messages. Only
            ' the first message names the location.
            If ActiveLocation.MonthlyWeather.Count = 0 Then
                MsgBox(Strings("Message_NoDataForAnyMonth", locationname), MsgBoxStyle.Critical, Strings("Message_WeatherFileCreationTitle"))
                Return
            End If
            Dim validWeather = ActiveLocation.MonthlyWeather.Where(Function(entry) entry.IsValid).ToList()
            If validWeather.Count = 0 Then
                MsgBox(Strings("Message_NoValidDataForAnyMonth"), MsgBoxStyle.Critical, Strings("Message_WeatherFileCreationTitle"))
                Return
            End If
            Dim message As String = Strings("Message_GenerateWeatherFileForCityAndMonths", locationname)

            ' Each valid month is added as its own "- month" line, e.g. the prompt text followed
            ' by "- January" and "- March" on separate lines. Invalid months are left out of both
            ' the prompt and the generated data.
            For Each monthWeather As Weather In validWeather
                message = String.Format("{0}{1}- {2}", message, vbCrLf, Base.GetMonthName21(monthWeather.Month, Application.Current.Language))
            Next

            If MsgBox(message, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, Strings("Message_WeatherFileCreationTitle")) = MsgBoxResult.No Then Return
            Dim missingdata As String = ""
            ' The outside air profile, the SHGFs and the sol-air temperatures are computed in that
            ' order on the location. Listeners are then told the data changed, and the tree is
            ' rebuilt to show the new results.
            ActiveLocation.CreateDailyOutsideAirProfile(missingdata)
            ActiveLocation.CreateOneLocationSHGFs()
            ActiveLocation.CreateSolarAirTemperatures()
            RaiseEvent DataChanged(Nothing, Me)
            LoadWeatherFileTree()
        End Sub

    End Class
End Namespace
