' Hosts a room's heat-load editor: a list of bound controls for the room and the heating settings,
' plus sub-panels for the room's surfaces and thermal bridges. Initialize must run first, because
' it sets the project and creates the control list that SetRoom and UpdateControls use. An edit in
' a bound control recalculates the room's heat load, refreshes the visibility-driven layout in
' UpdateUnboundControls and is then raised as DataChanged. Edits, focus changes and selection
' changes from the sub-panels are passed up through this panel's own events, so a host handles one
' source. The panel keeps the project, the current room, the control list and the focused item
' between calls.
Imports VelmeMex.Architectural
Imports VelmeMex.Applications.WindowsForms
Imports VelmeMex.WindowsForms
Imports Infragistics.Win
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Imaging
Imports VelmeMex.Reports
Imports VelmeMex.Undo
Imports VelmeMex.DataStructures

Namespace UI.HeatLoad
Partial Public Class pnlRoom
  Inherits System.Windows.Forms.UserControl
  Implements IDataChanger, IReceivesActions, IHasHelp

  Public Delegate Sub ItemFocusedEventHandler(ByVal item As Object)
  Public Delegate Sub SurfacesSelectionChangedEventHandler(selectedSurfaces As IEnumerable(Of VelmeMex.Architectural.Elements.Surface))
  Public Delegate Sub ThermalBridgesSelectionChangedEventHandler(selectedThermalBridges As IEnumerable(Of ThermalBridge))

  ''' <summary>
  ''' Runs once per project, before any room is set, in this order: icons and cursors, then the
  ''' control list and its change handler, then unit labels and pictures, and finally the sub-panels
  ''' and the events forwarded from them. The tree reload action is only handed on to the
  ''' sub-panels.
  ''' </summary>
  Public Overloads Sub Initialize(ByVal project As HeatingProject, ByVal reloadTreeAction As Action)
    Me.project = project
    SetIcons()
    SetLabelsCursors()

    ' Builds the bound-control list for this panel from the given key, then localizes its texts to
    ' the application's current language, not to the project's units.
    _Controls = New XControlList(Me, "Heating\pnlRoomHeatLosses", False)
    _Controls.Localize(VelmeMex.Applications.Application.Current.Language)
    ' Every bound-control edit recalculates the room's heat load and is then re-raised as an
    ' undo-aware DataChanged, so the tree shows the new loads. The handler receives (control,
    ' command) but raises (command, control).
    AddHandler _Controls.ControlChangedData, _
      Sub(s As XControl, c As Undo.Command)
        UpdateHeatLoad()
        RaiseEvent DataChanged(c, s)
      End Sub

    Localize()
    InitPics()



    ' Both sub-panels get the same project and reload action. Their DataChanged is re-raised with
    ' its arguments unchanged. Focus from either one goes through FocusedItem, so ItemFocused
    ' fires for surfaces and bridges alike.
    pnlRoomSurfaces.Initialize(project, reloadTreeAction)
    pnlRoomThermalBridges.Initialize(project, reloadTreeAction)

    AddHandler pnlRoomSurfaces.DataChanged, Sub(c As VelmeMex.Undo.Command, s As Object)
                                              RaiseEvent DataChanged(c, s)
                                            End Sub
    AddHandler pnlRoomSurfaces.SurfaceFocused, Sub(surface As Architectural.Elements.Surface)
                                                 FocusedItem = surface
                                               End Sub
    AddHandler pnlRoomSurfaces.SelectionChanged, Sub(surfaces As IEnumerable(Of Architectural.Elements.Surface))
                                                   RaiseEvent SurfacesSelectionChanged(surfaces)
                                                 End Sub

    AddHandler pnlRoomThermalBridges.DataChanged, Sub(c As VelmeMex.Undo.Command, s As Object)
                                              RaiseEvent DataChanged(c, s)
                                            End Sub
    AddHandler pnlRoomThermalBridges.ThermalBridgeFocused, Sub(bridge As Architectural.Elements.ThermalBridge)
                                                 FocusedItem = bridge
                                               End Sub
    AddHandler pnlRoomThermalBridges.SelectionChanged, Sub(bridges As IEnumerable(Of ThermalBridge))
                                                   RaiseEvent ThermalBridgesSelectionChanged(bridges)
                                                 End Sub

  End Sub

  Private Sub SetIcons()
    ' The arrow images mark the same five labels that get a hand cursor in SetLabelsCursors and
    ' open help pages in BtnSeetable_Click.
    Me.tabSurfacesAndThermalBridges.Tab.Appearance.Image = Utils.GetImage("Architectural\room_16.png")
    Me.tabVentilation.Tab.Appearance.Image = Utils.GetImage("Common\ahu.png")
    Me.tabHeatLoad.Tab.Appearance.Image = Utils.GetImage("Common\thermocad.png")
    Me.label_EN12831_n50.Image = Utils.GetImage("Common\ArrowNext_16x16.png")
    Me.label_EN12831_Shielding_Coefficient.Image = Utils.GetImage("Common\ArrowNext_16x16.png")
    Me.label_EN12831_Height_Correction_Factor.Image = Utils.GetImage("Common\ArrowNext_16x16.png")
    Me.labelROOM_N2.Image = Utils.GetImage("Common\ArrowNext_16x16.png")
    Me.labelSymbolNMin2.Image = Utils.GetImage("Common\ArrowNext_16x16.png")
  End Sub

  Private Sub SetLabelsCursors()
    Me.label_EN12831_n50.Cursor = Cursors.Hand
    Me.label_EN12831_Shielding_Coefficient.Cursor = Cursors.Hand
    Me.label_EN12831_Height_Correction_Factor.Cursor = Cursors.Hand
    Me.labelROOM_N2.Cursor = Cursors.Hand
    Me.labelSymbolNMin2.Cursor = Cursors.Hand
  End Sub

  Private Sub Localize()
    UnitsFunctions.ChangeUnitLabelsToProjectUnits(project.Units, Me)
  End Sub

  ''' <summary>
  ''' Builds the link from the selected tab. For example, the ventilation tab gives
  ''' "project/heatloss/room-en12831/ventilation", and any tab other than the first two gives the
  ''' "/heat-load" suffix.
  ''' </summary>
  Public ReadOnly Property HelpTopic As String Implements IHasHelp.HelpTopic
    Get
      Dim helpLink As String = "project/heatloss/room-en12831"

      If tbcRoomHeatLoad.SelectedTab Is Me.tabSurfacesAndThermalBridges.Tab Then
        helpLink = helpLink & "/contact-outside-air"
      ElseIf tbcRoomHeatLoad.SelectedTab Is Me.tabVentilation.Tab Then
        helpLink = helpLink & "/ventilation"
      Else
        helpLink = helpLink & "/heat-load"
      End If

      Return helpLink
    End Get
  End Property

  Private Sub InitPics()
    Me.picDesignTemp.Image = Utils.GetImage("Heating\__thermostat.jpeg")
    Me.picAirChanges.Image = Utils.GetImage("Heating\__ventilation.jpeg")
  End Sub

  ''' <summary>
  ''' The panel keeps the project's room found through the argument's ArchRoom, so edits go to the
  ''' project's instance. The sub-panels receive the argument itself.
  ''' </summary>
  Public Sub SetRoom(ByVal room As Room)
    Me.room = project.GetRoom(room.ArchRoom)
    Me.pnlRoomSurfaces.SetRoom(room)
    Me.pnlRoomThermalBridges.SetRoom(room)
    UpdateControls()
  End Sub

  ''' <summary>
  ''' The heat-load tab keeps this panel while the project is open, so the room is shown again in
  ''' the project's units each time the panel is shown: they may have changed meanwhile.
  ''' </summary>
  Private Sub Me_VisibleChanged(sender As Object, e As EventArgs) Handles MyBase.VisibleChanged
    If Visible AndAlso room IsNot Nothing Then UpdateControls()
  End Sub

  ''' <summary>
  ''' Needs a room to be set, since both the data source and UpdateUnboundControls use it. Units are
  ''' applied before binding so that the controls show values in the current project units. The
  ''' standard panels set here can be hidden again by UpdateUnboundControls when the room is in
  ''' manual mode.
  ''' </summary>
  Public Sub UpdateControls()
    Localize()
    _Controls.CurrentUnits = project.Units.GetUnitDescriptions(False)
    _Controls.SetDatasource(room, "Room")
    _Controls.SetDatasource(project.HeatingSettings, "Settings")
    _Controls.Update()
    PanelDIN4701.Visible = project.HeatingSettings.HeatLossStandard = CentralHeating.HeatLoadCalculationStandard.DIN4701
    PanelEN12831.Visible = project.HeatingSettings.HeatLossStandard = CentralHeating.HeatLoadCalculationStandard.EN12831
    UpdateUnboundControls()
  End Sub

  ''' <summary>
  ''' When QNMode is Manually, only the manual panel shows and both standard panels are hidden
  ''' whatever the standard is. Otherwise only the panel for the current standard shows. The
  ''' design-losses group takes the natural group's width by default. In mechanical mode it is
  ''' stretched so its right edge meets the mechanical group's: with Left 10 and a mechanical group
  ''' at Left 300, Width 200, it gets Width 490.
  ''' </summary>
  Public Sub UpdateUnboundControls()
    PanelQNMode_byuser.Visible = (room.QNMode = CentralHeating.RoomCalculationMode.Manually)
    Dim IsDIN4701 As Boolean = project.HeatingSettings.HeatLossStandard = CentralHeating.HeatLoadCalculationStandard.DIN4701
    Dim IsEN12831 As Boolean = project.HeatingSettings.HeatLossStandard = CentralHeating.HeatLoadCalculationStandard.EN12831
    PanelDIN4701.Visible = (Not room.QNMode = CentralHeating.RoomCalculationMode.Manually) AndAlso IsDIN4701
    PanelEN12831.Visible = (Not room.QNMode = CentralHeating.RoomCalculationMode.Manually) AndAlso IsEN12831

    groupRoomNaturalAirFlowRate.Visible = room.VentilationSystem = Room.SystemsOfVentilation.Natural
    groupRoomMechanicalAirFlowRate.Visible = room.VentilationSystem = Room.SystemsOfVentilation.Mechanical
    groupMechanicalAirFlowRate.Visible = room.VentilationSystem = Room.SystemsOfVentilation.Mechanical

    groupDesignHeatLossesCoefficient.Width = groupRoomNaturalAirFlowRate.Width
    If room.VentilationSystem = Room.SystemsOfVentilation.Mechanical Then
      Dim width As Integer = groupMechanicalAirFlowRate.Left + groupMechanicalAirFlowRate.Width
      groupDesignHeatLossesCoefficient.Width = width - groupDesignHeatLossesCoefficient.Left
    End If
  End Sub

  ''' <summary>
  ''' Recalculates first, so that a changed mode or ventilation system is reflected in the panels
  ''' before DataChanged is raised by the control-list handler.
  ''' </summary>
  Private Sub UpdateHeatLoad()
    room.CalculateHeatLoad()

    UpdateUnboundControls()
  End Sub

  ''' <summary>
  ''' Returns False only when no room is set. Otherwise the command goes to both sub-panels, arg and
  ''' their results are ignored, and True is returned.
  ''' </summary>
  Public Function Action(ByVal cmd As String, Optional ByVal arg As Object = Nothing) As Boolean Implements IReceivesActions.Action
    If room Is Nothing Then
      Return False
    End If

    Me.pnlRoomSurfaces.Action(cmd)
    Me.pnlRoomThermalBridges.Action(cmd)
    Return True
  End Function

  Public Sub ProcessKeyStroke(ByVal lAlt As Boolean, ByVal lCtrl As Boolean, ByVal lShift As Boolean, ByVal KeyCode As System.Windows.Forms.Keys) Implements IReceivesActions.ProcessKeyStroke
    'RESERVED
  End Sub

  ''' <summary>
  ''' The setter raises ItemFocused on every assignment, even when the value is the same as before.
  ''' </summary>
  Public Property FocusedItem As Object
    Get
      Return _focusedItem
    End Get
    Set(value As Object)
      _focusedItem = value
      RaiseEvent ItemFocused(_focusedItem)
    End Set
  End Property

  Friend Sub UpdateViewSurfacesWidthHeight()
    Me.pnlRoomSurfaces.UpdateViewSurfacesWidthHeight()
  End Sub

  ''' <summary>
  ''' The clicked label's Name chooses an annex anchor, and the two N2 labels share "d_5_1". For
  ''' example, the n50 label opens "standards/en12831/en12831_annex/d_5_2". A name not listed here
  ''' leaves tabName empty, so the path ends in a slash.
  ''' </summary>
  Private Sub BtnSeetable_Click(sender As System.Object, e As System.EventArgs) Handles _
    label_EN12831_n50.Click, label_EN12831_Shielding_Coefficient.Click, label_EN12831_Height_Correction_Factor.Click, labelSymbolNMin2.Click, labelROOM_N2.Click
    Dim btn As System.Windows.Forms.Label = CType(sender, System.Windows.Forms.Label)
    Dim btnName As String = btn.Name
    Dim tabName As String = String.Empty

    Select Case btnName
      Case "label_EN12831_n50"
        tabName = "d_5_2"
      Case "label_EN12831_Shielding_Coefficient"
        tabName = "d_5_3"
      Case "label_EN12831_Height_Correction_Factor"
        tabName = "d_5_4"
      Case "labelROOM_N2"
        tabName = "d_5_1"
      Case "labelSymbolNMin2"
        tabName = "d_5_1"
    End Select

    Dim linkAddress As String = String.Format("standards/en12831/en12831_annex/{0}", tabName)
    VelmeMex.Applications.Application.Current.ShowHelp(linkAddress)
  End Sub

  ''' <summary>
  ''' Shows the panel for the current standard even when manual mode has hidden it. The next
  ''' UpdateUnboundControls call, after an edit or a rebind, hides it again in manual mode.
  ''' </summary>
  Private Sub btnShowRSHCalculatedValues_Click(sender As Object, e As EventArgs) Handles btnShowRSHcalc.Click
    Dim IsDIN4701 As Boolean = project.HeatingSettings.HeatLossStandard = CentralHeating.HeatLoadCalculationStandard.DIN4701
    Dim IsEN12831 As Boolean = project.HeatingSettings.HeatLossStandard = CentralHeating.HeatLoadCalculationStandard.EN12831
    PanelDIN4701.Visible = IsDIN4701
    PanelEN12831.Visible = IsEN12831
  End Sub

#Region "Fields"
  ''' <summary>
  ''' Controls implementing I..Control and binded to an entity property
  ''' </summary>
  ''' <remarks></remarks>
  Private WithEvents _Controls As XControlList


#End Region

End Class
End Namespace
