' Fills the result grids from the project, turns the project's validation groups into error and
' warning rows, and runs the calculation sequence behind the Start button. FillGrids runs once at
' load with the project's current values and again as a step of btnStart_Click, so after a run the
' grids, error counts and legends show the newly calculated values. Each InitializeLayout handler
' calls InitiateGrids first and then adds sum summaries. Grids_InitializeRow validates each row's
' element again and colours the row by the result.
Imports VelmeMex.Heating.Elements
Imports VelmeMex.Applications
Imports VelmeMex.TSystem.ComponentModel.Validations
Imports Infragistics.Win.UltraWinGrid

Namespace UI
Partial Public Class frmCalculateAndCheckProject

#Region "Validation rows"
    ''' <summary>
    ''' One failed or warned check of an element, as a row of the errors or warnings grid.
    ''' </summary>
    Public Class ValidationRow
        Public Property Element As String
        Public Property Check As String
        Public Property Message As String

        Public Sub New(element As String, check As String, message As String)
            Me.Element = element
            Me.Check = check
            Me.Message = message
        End Sub
    End Class
#End Region

#Region "Form"
    ''' <summary>
    ''' The grids show the project's current values when the form opens; Start recalculates.
    ''' </summary>
    Private Sub frmCalculateAndCheckProject_Load(sender As Object, e As EventArgs) Handles Me.Load
        InitializeForm()
        FillGrids()
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Close()
    End Sub

    ''' <summary>
    ''' Checks the piping, discovers the rooms' surfaces again if the building changed since they
    ''' were last discovered (as the heat load tab does), calculates the heat loads, the cooling loads (with the licensed module)
    ''' and every pipe route, then refills the grids, the errors and the warnings, refreshes the
    ''' coverage legends and lets the caller redraw.
    ''' </summary>
    Private Sub btnStart_Click(sender As Object, e As EventArgs) Handles btnStart.Click
        ' The steps are delegates so the loop can run them in this order and count them for the
        ' progress bar. Surface rediscovery receives CalculateHeatLoad as a callback, and the heat
        ' load is then calculated again in any case. Without the cooling module that step does
        ' nothing but still counts. FillGrids and UpdateLegends come last so they read the results
        ' of the earlier steps.
        Dim steps As New List(Of Action) From {
            Sub() _Project.ValidateProject(),
            Sub() If _Project.SurfacesAreOutOfDate Then _Project.RediscoverSurfaces(AddressOf _Project.CalculateHeatLoad),
            Sub() _Project.CalculateHeatLoad(),
            Sub() If VelmeMex.Licensing.Utils.HasCoolingLoadsModule Then _Project.CalculateCoolingLoad(),
            Sub() _Project.PipeRoutes.ToList.ForEach(Sub(pr) pr.Calculate()),
            Sub() FillGrids(),
            Sub() UpdateLegends()
        }
        Cursor = Cursors.WaitCursor
        ' DoEvents below processes pending clicks between steps, so the disabled button keeps a
        ' second run from starting inside the first.
        btnStart.Enabled = False
        ProgressBar1.Minimum = 0
        ' The maximum is the number of steps (7), and each finished step adds 1. After the fourth
        ' step the bar stands at 4 of 7, and after the last it is full.
        ProgressBar1.Maximum = steps.Count
        ProgressBar1.Value = 0
        Try
            For Each stepAction In steps
                stepAction.Invoke()
                ProgressBar1.Value += 1
                ' The steps run on the UI thread, so without DoEvents the bar would not repaint
                ' until the whole run ended.
                System.Windows.Forms.Application.DoEvents()
            Next
        Finally
            ' These lines also run when a step throws. The exception then propagates, so the
            ' completion text and afterCalculate below are reached only when every step finished.
            btnStart.Enabled = True
            Cursor = Cursors.Default
        End Try
        LabelCurvesInfo.Text = SimpleLocalization.L("Calculation completed", "Ο υπολογισμός ολοκληρώθηκε")
        ' afterCalculate may be Nothing; the null-conditional call then does nothing.
        afterCalculate?.Invoke()
    End Sub
#End Region

#Region "Grids"
    Private Sub FillGrids()
        Dim elements = _Project.Building.Elements
        ' Heated and air-conditioned rooms are filtered separately, so one room can appear in both
        ' grids or in neither.
        xGridHeatedRooms.Datasource = _Project.Rooms.Where(Function(r) r.ArchRoom.IsHeated).ToList
        xGridRoomsSummary.Datasource = _Project.Rooms.Where(Function(r) r.ArchRoom.IsAirConditioned).ToList
        xGridUFHs.Datasource = elements.OfType(Of UnderfloorCircuit).ToList
        xGridRadiators.Datasource = elements.OfType(Of Radiator).ToList
        xGridFCUs.Datasource = elements.OfType(Of FanCoilUnit).ToList
        xGridPipes.Datasource = _Project.PipeRoutes.ToList
        xGridManifolds.Datasource = elements.OfType(Of Piping.Elements.Manifold).ToList
        xGridHeatPumps.Datasource = elements.OfType(Of HeatPump).ToList
        xGridDHWBoilers.Datasource = elements.OfType(Of DHWBoiler).ToList
        xGridBufferTanks.Datasource = elements.OfType(Of BufferTank).ToList
        xGridWaterVolume.Datasource = GetElementsWithWater()

        ' Nothing groups are dropped here so ValidationRows can read g.Validations without a null
        ' check.
        Dim results = _Project.Validate().Where(Function(g) g IsNot Nothing).ToList
        GridErrors.DataSource = ValidationRows(results, ValidationResultStatus.Fail)
        GridWarnings.DataSource = ValidationRows(results, ValidationResultStatus.Warning)
        ' The count is read back through IList, which works because ValidationRows returns a List.
        tabErrors.Tab.Text = $"{SimpleLocalization.L("Errors", "Σφάλματα")} ({CType(GridErrors.DataSource, IList).Count})"
        tabWarnings.Tab.Text = $"{SimpleLocalization.L("Warnings", "Προειδοποιήσεις")} ({CType(GridWarnings.DataSource, IList).Count})"
    End Sub

    Private Shared Function ValidationRows(groups As IEnumerable(Of ValidationResultGroup), status As ValidationResultStatus) As List(Of ValidationRow)
        ' Flattens each group into its validations and keeps those with the requested status. The
        ' Element text is the owner's ToString, or "" when the group has no owner. A group with
        ' two failed checks and one warning gives two error rows and one warning row.
        Return (From g In groups
                From v In g.Validations
                Where v.Status = status
                Select New ValidationRow(If(g.Owner?.ToString, ""), v.Name, v.Message)).ToList
    End Function

    ''' <summary>
    ''' The water each radiator, buffer tank and pipe route holds; a route holds its length times
    ''' the litres per metre of its pipe model.
    ''' </summary>
    Private Function GetElementsWithWater() As List(Of ElementWithWater)
        Dim rows As New List(Of ElementWithWater)
        For Each r In _Project.Building.Elements.OfType(Of Radiator)
            ' Radiators and buffer tanks carry no pipe length, so 0 is passed and their stored
            ' water is used as is.
            rows.Add(New ElementWithWater(r.Name, SimpleLocalization.L("Radiator", "Θερμαντικό σώμα"), If(r.Model?.ToString, ""), 0, r.Water_lt))
        Next
        For Each t In _Project.Building.Elements.OfType(Of BufferTank)
            rows.Add(New ElementWithWater(t.Name, SimpleLocalization.L("Buffer tank", "Δοχείο αδρανείας"), If(t.ModelName, ""), 0, t.Water_lt))
        Next
        For Each pr In _Project.PipeRoutes
            ' A route without a model counts 0 litres per metre, so its length still shows but its
            ' water is 0. For example, 12 m with Litters = 0.2 gives 2.4 litres.
            Dim litresPerMetre = If(pr.Model Is Nothing, 0, pr.Model.Litters)
            rows.Add(New ElementWithWater(pr.Name, SimpleLocalization.L("Pipe route", "Κύκλωμα σωλήνων"), If(pr.Model?.ToString, ""), pr.Length, pr.Length * litresPerMetre))
        Next
        Return rows
    End Function

    Private Sub GridRoomsSummary_InitializeLayout(layout As UltraGridLayout)
        InitiateGrids(layout)
        layout.CaptionVisible = Infragistics.Win.DefaultableBoolean.True
        ' Only names the band's columns contain are summed, so a grid bound to a type without one
        ' of these properties still gets the other summaries.
        WindowsForms.Infragistics.Grids.AddSummaries(layout, {"Area", "Volume", "NoOfPersons", "LightingSum", "MiscSensibleSum", "MiscLatentSum", "VentilationSum", "InfiltrationSum", "RSH", "RLH", "Coil"}.Where(Function(c) layout.Bands(0).Columns.Exists(c)).ToArray, SummaryType.Sum, Nothing)
    End Sub

    Private Sub GridUFHs_InitializeLayout(layout As UltraGridLayout)
        InitiateGrids(layout)
        WindowsForms.Infragistics.Grids.AddSummaries(layout, {"Area", "CircuitPipeLength", "TotalPipeLength"}.Where(Function(c) layout.Bands(0).Columns.Exists(c)).ToArray, SummaryType.Sum, Nothing)
    End Sub

    Private Sub GridRadiators_InitializeLayout(layout As UltraGridLayout)
        InitiateGrids(layout)
        WindowsForms.Infragistics.Grids.AddSummaries(layout, {"Pn", "Pc", "Water_lt", "Weight"}.Where(Function(c) layout.Bands(0).Columns.Exists(c)).ToArray, SummaryType.Sum, Nothing)
    End Sub

    Private Sub GridFCUs_InitializeLayout(layout As UltraGridLayout)
        InitiateGrids(layout)
    End Sub

    Private Sub GridPipes_InitializeLayout(layout As UltraGridLayout)
        InitiateGrids(layout)
        WindowsForms.Infragistics.Grids.AddSummaries(layout, {"Length"}.Where(Function(c) layout.Bands(0).Columns.Exists(c)).ToArray, SummaryType.Sum, Nothing)
    End Sub

    Private Sub GridWaterVolume_InitializeLayout(layout As UltraGridLayout)
        InitiateGrids(layout)
        WindowsForms.Infragistics.Grids.AddSummaries(layout, {"PipeLength", "Volume"}, SummaryType.Sum, Nothing)
    End Sub

    ''' <summary>
    ''' A row whose element fails a check is shown red, one with a warning yellow.
    ''' </summary>
    Private Sub Grids_InitializeRow(sender As Object, e As InitializeRowEventArgs) Handles GridFCUs.InitializeRow, GridHeatedRooms.InitializeRow, GridPipes.InitializeRow, GridRadiators.InitializeRow, GridRoomsSummary.InitializeRow, GridUFHs.InitializeRow
        Dim validatable = TryCast(e.Row.ListObject, IValidatableObject)
        ' Rows whose object cannot validate itself keep their appearance unchanged.
        If validatable Is Nothing Then Return
        ' Validation runs per row at display time, so the colours hold even before Start is
        ' pressed.
        Dim group = validatable.Validate()
        If group Is Nothing Then Return
        Select Case group.Status
            Case ValidationResultStatus.Fail
                e.Row.Appearance.BackColor = Color.MistyRose
                ' Only failing rows get the failure text as a tooltip; warning rows are coloured
                ' only.
                e.Row.ToolTipText = group.MessageFail
            Case ValidationResultStatus.Warning
                e.Row.Appearance.BackColor = Color.LightYellow
            Case Else
                ' InitializeRow can run again for a row already shown, so the colour is reset
                ' rather than left from an earlier state.
                e.Row.Appearance.BackColor = Color.Empty
        End Select
    End Sub
#End Region

End Class
End Namespace
