Imports VelmeMex.Applications
Imports VelmeMex.Heating.Cooling
Imports VelmeMex.WindowsForms
Imports VelmeMex.Undo
Imports Infragistics.Win.UltraWinGrid
Imports ToolsetsNS = VelmeMex.WindowsForms.Toolsets

Namespace UI.CoolingLoad
''' <summary>
''' The zone psychrometry panel's set-up, events and the chain that builds the chart segments
''' from the zone's psychrometry data: room, return duct and fan, return air, outdoor air, mix,
''' coil entering and leaving, supply fan and duct gains, and supply air.
''' </summary>
Partial Public Class pnlZonePsychrometry

#Region "Set-up"
    Private Sub SetIcons()
        LabelExclamation.Image = Imaging.Utils.GetImage("Common\exclamation_16.png")
        LabelInformation.Image = Imaging.Utils.GetImage("Common\information_16.png")
    End Sub

    Private Function GetToolSet() As ToolsetsNS.Toolset
        Dim group As New ToolsetsNS.RibbonGroup("GroupPsychrometry", SimpleLocalization.L("Psychrometry", "Ψυχρομετρία"))
        group.AddTool(New ToolsetsNS.Button("RefreshPsychrometry", SimpleLocalization.L("Refresh", "Ανανέωση"), SimpleLocalization.L("Calculates the zone's psychrometric processes again", "Υπολογίζει ξανά τις ψυχρομετρικές μεταβολές της ζώνης"), "Common\refresh_16.png", "Common\refresh_32.png", ToolsetsNS.Tool.ToolSize.Large))
        Return ToolsetsNS.Toolset.GetToolset("TabCoolingLoad", SimpleLocalization.L("Cooling load", "Κλιματισμός"), New List(Of ToolsetsNS.RibbonGroup) From {group})
    End Function

    Private Sub InitializeGrids()
        xGridChartSegments = New XGrid(GridChartSegments, WindowsForms.Infragistics.Grids.GridMode.NoEdit, Application.Current.Language, _xControls.Translations, Name,
                                       {"Point", "ToPoint", "Name", "Tdbulb", "TWbulb", "RHumidity", "W", "Enthalpy", "DT"})
    End Sub

    Public Sub Localize(Language As String) Implements ILocalizable.Localize
        _xControls.Localize(Language)
        UnitT = Units.UnitConverter.GetUnitDescription(activeProject.Units.Unit_Temperature)
        UnitW = Units.UnitConverter.GetUnitDescription(activeProject.Units.Unit_Power, True)
        ' The designer's "xx" unit labels show the project's units, as their names say.
        Dim unitOfLabel As New Dictionary(Of String, String) From {
            {"LabelUnitTemperature", UnitT}, {"LabelUnitPower", UnitW}, {"LabelUnitPercent", "%"},
            {"LabelUnitAirFlowRate", Units.UnitConverter.GetUnitDescription(activeProject.Units.Unit_AirFlowRate)},
            {"LabelUnitAirPressureDrop", Units.UnitConverter.GetUnitDescription(activeProject.Units.Unit_AirPressureDrop)}}
        For Each lbl In VelmeMex.WindowsForms.General.GetControls(Me).OfType(Of Label)()
            Dim kind = unitOfLabel.Keys.FirstOrDefault(Function(k) lbl.Name.StartsWith(k))
            If kind IsNot Nothing Then lbl.Text = unitOfLabel(kind)
        Next
    End Sub

    ''' <summary>
    ''' Shows the psychrometry of a zone.
    ''' </summary>
    Public Sub SetFlat(flat As VelmeMex.Heating.Elements.Flat)
        activeFlat = flat
        If flat IsNot Nothing Then _xControls.SetDatasource(flat.PsychrometryData, "psychdata")
        ' The zone's calculated loads (RSH, RLH) are shown from the zone itself.
        If flat IsNot Nothing Then _xControls.SetDatasource(flat, "flat")
        _xControls.Update("")
        RefreshPsychrometry()
    End Sub
#End Region

#Region "Chart"
    ''' <summary>
    ''' Builds the segments and the result lines again, shows them, and redraws the chart.
    ''' </summary>
    Public Sub RefreshPsychrometry()
        If activeFlat Is Nothing Then Return
        activeFlat.PsychrometryData.ErrorNo = 0
        _PsychrometryChartSegments.Clear()
        _PsychrometryResults.Clear()
        ' The loads the zone is treated with, as its mode says: the calculated ones or the user's.
        pnlZoneLoadsFromCalculation.Visible = activeFlat.PsychrometryData.ZoneLoadSource = CoolingSettings.ProjectZoneLoads.Fromcalculation
        pnlZoneLoadsFromUser.Visible = Not pnlZoneLoadsFromCalculation.Visible
        ' -99 is the outdoor air's "no value" (no weather-file peak before a calculation): the
        ' lines are drawn only once the outdoor air is known, as nOAW and nOAWB treat it, and the
        ' zone has a load to treat (an SHF of 0 has no apparatus dew point, so no coil process).
        If Not (nOADB < 0 Or nOARH < 0) AndAlso SHF > 0 Then
            AddPsychrometryLine1_2()
            AddPsychrometryLine2_3()
            AddPsychrometryLine3_0()
            AddPsychrometryLine3_5()
            AddPsychrometryLine4_5_or_4_8()
            AddPsychrometryLine5_6()
            AddPsychrometryLine6_7()
            AddPsychrometryLine7_8()
            AddPsychrometryLine8_9()
            AddPsychrometryLine9_10()
            AddPsychrometryLine10_0()
            AddPsychrometryLine11_1()
        End If

        xGridChartSegments.Datasource = _PsychrometryChartSegments.ToList
        ListBox1.Items.Clear()
        ListBox1.Items.AddRange(_PsychrometryResults.Cast(Of Object).ToArray)
        LabelExclamation.Visible = activeFlat.PsychrometryData.ErrorNo < 0

        If _Sketcher IsNot Nothing Then
            _doc.Entities.RemoveAll()
            _Sketcher.DrawZonePsychrometricChart(activeFlat)
            vd.ActiveDocument.ZoomExtents()
            vd.ActiveDocument.Redraw(True)
        End If
    End Sub

    Private Sub AddPsychrometryLine1_2()
        _PsychrometryChartSegments.Add(
            New PsychrometryChartSegment(activeFlat.PsychrometryData, "RM", "1", "2", "LINE", aStrings(0), nRMDB, nRMW, 0, nRMRH, Global.VelmeMex.Physics.Psychrometry.Enthalpy(nRMDB, nRMW), 0))
        _PsychrometryResults.Add(String.Format("{0},    Tdb = {1:N1}{2}, RH = {3:N0} %", aLineHeaders(0), nRMDB, UnitT, nRMRH))
    End Sub

    Private Sub AddPsychrometryLine2_3()
        _PsychrometryChartSegments.Add(
            New PsychrometryChartSegment(activeFlat.PsychrometryData, "DuctTDr", "2", "3", "", aStrings(1), nRMDB + nDuctTDr, nRMW, 0, 0, 0, nDuctTDr))
        _PsychrometryResults.Add(String.Format("{0},   ΔΤ = {1:N2}{2}", aLineHeaders(1), nDuctTDr, UnitT))
    End Sub
#End Region

#Region "Events"
    ''' <summary>
    ''' The drawing is set up once the control exists; then the zone is drawn.
    ''' </summary>
    Private Sub pnlZonePsychrometry_Load(sender As Object, e As EventArgs) Handles Me.Load
        If vd.ActiveDocument Is Nothing Then Return
        _doc = New VelmeMex.Drawings.Document(vd.ActiveDocument)
        _Sketcher = New VelmeMex.Heating.Sketches.PsychrometryChartSketcher(_doc, activeProject)
        RefreshPsychrometry()
    End Sub

    ''' <summary>
    ''' The chart is fitted again once the drawing control has its size.
    ''' </summary>
    Private Sub vd_SizeChanged(sender As Object, e As EventArgs) Handles vd.SizeChanged
        vd.ActiveDocument?.ZoomExtents()
    End Sub

    Private Sub pnlZonePsychrometry_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        If Visible Then
            _xControls.Update("")
            RefreshPsychrometry()
        End If
    End Sub

    ''' <summary>
    ''' An edit of the zone's data is raised as a command and the processes are recalculated.
    ''' </summary>
    Private Sub _xControls_ControlChangedData(sender As XControl, cmd As Command) Handles _xControls.ControlChangedData
        RaiseEvent DataChanged(cmd, sender)
        _xControls.Update("")
        RefreshPsychrometry()
    End Sub

    ''' <summary>
    ''' Temperature rises (segments without a shape) are greyed; the supply air is red when its
    ''' temperature is out of the allowed range.
    ''' </summary>
    Private Sub GridChartSegments_InitializeRow(sender As Object, e As InitializeRowEventArgs) Handles GridChartSegments.InitializeRow
        Dim segment = TryCast(e.Row.ListObject, PsychrometryChartSegment)
        If segment Is Nothing Then Return
        If String.IsNullOrEmpty(segment.Shape) Then e.Row.Appearance.ForeColor = Color.Gray
        If segment.key = "SA" AndAlso activeFlat IsNot Nothing AndAlso activeFlat.PsychrometryData.ErrorNo < 0 Then
            e.Row.Appearance.BackColor = Color.MistyRose
        End If
    End Sub
#End Region

#Region "Actions and toolset"
    Public Function Action(cmd As String, Optional arg As Object = Nothing) As Boolean Implements IReceivesActions.Action
        Select Case cmd.ToLowerInvariant
            Case "refreshpsychrometry", "afterundo", "afterredo"
                _xControls.Update("")
                RefreshPsychrometry()
                Return True
        End Select
        Return False
    End Function

    Public Sub ProcessKeyStroke(lAlt As Boolean, lCtrl As Boolean, lShift As Boolean, KeyCode As Keys) Implements IReceivesActions.ProcessKeyStroke
        If KeyCode = Keys.F5 AndAlso Not lAlt AndAlso Not lCtrl AndAlso Not lShift Then RefreshPsychrometry()
    End Sub

    Public Sub UpdateMyToolset(ToolKey As String, e As ToolsetsNS.ToolStateChangedEventArgs) Implements ToolsetsNS.IHasToolSet.UpdateMyToolset
        _Toolset.UpdateToolState(ToolKey, e)
    End Sub
#End Region

End Class
End Namespace
