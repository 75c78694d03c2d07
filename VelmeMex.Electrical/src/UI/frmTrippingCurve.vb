Imports Infragistics.Win.UltraWinTabControl
Imports VelmeMex.Drawings.Charts
Imports VelmeMex.Electrical.Elements
Imports VelmeMex.Undo
Imports VelmeMex.WindowsForms

Namespace UI
    ''' <summary>
    ''' The time-current (tripping) curves of a circuit's protective device with the conditions it
    ''' must satisfy: overload (Ib ≤ In ≤ Iz, I2 ≤ 1.45·Iz), short circuit (I²t ≤ k²S²), minimum
    ''' short circuit (Ikmin > 1.2·I5), disconnection time and protective conductor, and the
    ''' discrimination against the upstream devices. The device edited is a copy; OK hands its
    ''' settings back as NewSettings for the caller's undoable change.
    ''' </summary>
    Partial Class frmTrippingCurve

        ''' <summary>Holds the form's components (the chart timer).</summary>
        Private components As System.ComponentModel.IContainer

        ''' <summary>The tab the form opens on, in the order of the tabs.</summary>
        Public Enum Modes
            ProtectionAgainstOverload = 0
            ProtectiveDeviceSettings = 1
            ProtectionAgainstShortCircuit = 2
            MinimumShortCircuit = 3
            CPC = 4
            Discrimination = 5
        End Enum

        Private Shared ReadOnly TabKeys As String() = {"tabOverload", "tabMCCBSettings", "tabShortcircuit", "tabIkmin", "tabCPC", "tabDiscrimination"}

        Private _InitialTab As Modes = Modes.ProtectionAgainstOverload
        Private helpTopic As String
        ''' <summary>The copy of the circuit's protective device that the form edits.</summary>
        Private ActiveProtectiveDevice As SwitchgearMaterial
        Private ActiveCircuit As Circuit
        ''' <summary>The current marked on the chart (the disconnection current Ia).</summary>
        Private _TestCurrent As Double
        ''' <summary>Whether all upstream devices are drawn; kept for the next opening of the form.</summary>
        Private Shared _ShowUpstreamDevices As Boolean = False
        Private _Chart As CharacteristicsChart

        ''' <summary>
        ''' The curve colour of the device at index in the discrimination list: blue, red, green,
        ''' brown, dark grey and cyan, repeating past the sixth when wrapColors is set, black
        ''' otherwise. On screen (forScreen) the dark grey, hard to see on white, is replaced by
        ''' orange.
        ''' </summary>
        Private Function CurveColorFromIndex(index As Integer, Optional wrapColors As Boolean = True, Optional forScreen As Boolean = False) As Color
            Dim finalIndex As Integer = index
            If wrapColors AndAlso finalIndex >= 0 Then finalIndex = finalIndex Mod 6
            Select Case finalIndex
                Case 0 : Return Color.Blue
                Case 1 : Return Color.Red
                Case 2 : Return Color.Green
                Case 3 : Return Color.Brown
                Case 4 : Return If(forScreen, Color.Orange, Color.DarkGray)
                Case 5 : Return Color.Cyan
                Case Else : Return Color.Black
            End Select
        End Function

        ''' <summary>
        ''' The devices whose curves are drawn: the checked nodes of the discrimination tree, or
        ''' all of them while "all upstream devices" is checked. Each is drawn in its node's colour.
        ''' </summary>
        Private Function DevicesToDraw() As List(Of IProtectiveDeviceCurves)
            Dim res As New List(Of IProtectiveDeviceCurves)
            For Each node As TreeNode In TreeDiscrimination.Nodes
                Dim device = TryCast(node.Tag, IProtectiveDeviceCurves)
                If device Is Nothing Then Continue For
                If Not (node.Checked OrElse _ShowUpstreamDevices) Then Continue For
                device.LineColor = node.ForeColor
                device.PenWidth = 0.4
                res.Add(device)
            Next
            If res.Count = 0 AndAlso ActiveProtectiveDevice IsNot Nothing Then res.Add(ActiveProtectiveDevice)
            Return res
        End Function

        ''' <summary>Draws the curves again, with the test current as a dashed red line.</summary>
        Private Sub DrawChart()
            If ActiveProtectiveDevice Is Nothing Then Return
            InitiateVDraw()
            _Chart = New CharacteristicsChart()
            Dim extra As New List(Of SelectivityFigure)
            If _TestCurrent > 0 Then
                extra.Add(New SelectivityFigure(SelectivityFigure.Types.ShortCircuitLine, New Geometry.Point(_TestCurrent, 0), $"Ia = {_TestCurrent:N0} A",
                                                Drawings.Constants.LineTypes.Dashed, Color.Red, 0))
            End If
            _Chart.Draw(DevicesToDraw(), extra, Legend.Placements.OutsideRight_TopAlignment, New Drawings.Document(VD.ActiveDocument), False, 0)
            VD.ActiveDocument.ZoomExtents()
            VD.ActiveDocument.Redraw(True)
        End Sub

        ''' <summary>The conditions are shown again after any change of the device's settings.</summary>
        Private Sub UpdateConditions()
            UpdateFeederConditionToBeSatisfied1()
            UpdateFeederConditionToBeSatisfied2()
            UpdateFeederConditionToBeSatisfied3()
            UpdateFeederConditionToBeSatisfied4()
            UpdateFeederConditionToBeSatisfied5()
            UpdateFeederConditionToBeSatisfied6()
        End Sub

        ''' <summary>A change restarts the timer, so a run of edits redraws the chart once.</summary>
        Private Sub RequestRedraw()
            TimerUpdateChart.Stop()
            TimerUpdateChart.Start()
        End Sub

        Private Sub frmTrippingCurve_Load(sender As Object, e As EventArgs) Handles Me.Load
            Dim key As String = TabKeys(CInt(_InitialTab))
            If TabStrip.Tabs.Exists(key) Then TabStrip.SelectedTab = TabStrip.Tabs(key)
            ShowPanelOfTab(TabStrip.SelectedTab)
            DrawChart()
        End Sub

        ''' <summary>Each tab shows its own panel (the tab's Tag); the other panels are hidden.</summary>
        Private Sub ShowPanelOfTab(tab As UltraTab)
            If tab Is Nothing Then Return
            For Each pnl As Control In SplitContainer1.Panel1.Controls
                pnl.Visible = pnl Is tab.Tag
            Next
        End Sub

        Private Sub TabStrip_SelectedTabChanged(sender As Object, e As SelectedTabChangedEventArgs) Handles TabStrip.SelectedTabChanged
            ShowPanelOfTab(e.Tab)
        End Sub

        Private Sub frmTrippingCurve_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
            TimerUpdateChart.Stop()
        End Sub

        Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles OK_Button.Click
            DialogResult = DialogResult.OK
            Close()
        End Sub

        Private Sub Cancel_Button_Click(sender As Object, e As EventArgs) Handles Cancel_Button.Click
            DialogResult = DialogResult.Cancel
            Close()
        End Sub

        Private Sub TimerUpdateChart_Tick(sender As Object, e As EventArgs) Handles TimerUpdateChart.Tick
            TimerUpdateChart.Stop()
            DrawChart()
        End Sub

        Private Sub TreeDiscrimination_AfterCheck(sender As Object, e As TreeViewEventArgs) Handles TreeDiscrimination.AfterCheck
            RequestRedraw()
        End Sub

        ''' <summary>A bound field of the device or the circuit was edited.</summary>
        Private Sub _Controls_ControlChangedData(sender As XControl, cmd As Command) Handles _Controls.ControlChangedData
            UpdateConditions()
            RequestRedraw()
        End Sub

        ''' <summary>
        ''' The MCCB or relay settings editor changed the device's settings. Its controls have
        ''' applied the change to the copy already, so only the display follows.
        ''' </summary>
        Private Sub _pnlProtectiveDeviceSettintgsEditor_ControlChangedData(cmd As Command, sender As Object)
            _Controls.Update("")
            UpdateConditions()
            RequestRedraw()
        End Sub

        Private Sub checkShowUpstreamDevices_CheckedChanged(sender As Object, e As EventArgs)
            _ShowUpstreamDevices = checkAllUpstreamDevices.Checked
            RequestRedraw()
        End Sub
    End Class
End Namespace
