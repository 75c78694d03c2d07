' Shows a location's weather data as a tree and manages the panel's language and change events.
' LoadWeatherFileTree rebuilds the tree from ActiveLocation: one root for the location, a child
' per ToAir month, and under each month the dark and light TeAir and SHGF entries that exist, each
' tagged with its data object. The language radio buttons re-run UpdateUnboundControls, which
' walks every nested control and shows or hides Greek and English labels and text boxes by name.
' Change events from child X controls and grids are re-raised as this panel's DataChanged, with
' the originating control as sender.
Imports VelmeMex
Imports VelmeMex.Architectural
Imports VelmeMex.Geometry
Imports VelmeMex.WindowsForms
Imports VelmeMex.Imaging
Imports VelmeMex.Math.Util
Imports VelmeMex.Reports
Imports VelmeMex.Undo
Imports VelmeMex.Localization
Imports VelmeMex.Units
Imports VelmeMex.Applications
Imports VelmeMex.Applications.WindowsForms
Imports VelmeMex.Models
Imports VelmeMex.WindowsForms.XControls

Namespace UI
Partial Public Class pnlLocation
  Inherits System.Windows.Forms.UserControl
  Implements IReceivesActions, VelmeMex.WindowsForms.ILocalizable, IDataChanger, IRaisesGenericEvent

#Region "Weather Files' Tree"

  Public Sub LoadWeatherFileTree()
    Dim imList As New ImageList With {.ColorDepth = ColorDepth.Depth32Bit}
    '---> When adding to the image list we shall take into account that image index (if set to an integer will be based on the order the images where added).
    With imList
      .Images.Add("World", Utils.GetImage("Common\Globe1_16x16.png"))
      .Images.Add("City", Utils.GetImage("Common\company_16x16.png"))
      .Images.Add("Weather", Utils.GetImage("Common\weather.png"))
      .Images.Add("Orbit", Utils.GetImage("Drawings\vd_3d_orbit.png"))
      For n As Integer = 1 To 12
        .Images.Add(String.Format("Month{0}", n), Utils.GetImage(String.Format("WeatherFiles\day{0}.png", n)))
      Next
    End With

    ' The three grids are emptied along with the tree, so none keeps showing rows from the
    ' previous build.
    WeatherFileTree.Nodes.Clear()
    _xGridToAir.Datasource = Nothing

    _xGridTeAir.Datasource = Nothing

    _xGridSHGF.Datasource = Nothing

    WeatherFileTree.ImageList = imList

    Dim tNode As TreeNode
    ' Node keys are the data objects' guids as text, and images are chosen by the string keys
    ' added above.
    tNode = WeatherFileTree.Nodes.Add(String.Format("{0}", ActiveLocation.guid), String.Format("{0}, φ={1}, {2}", ActiveLocation.Name, ActiveLocation.LatitudeString, SimpleLocalization.L("Weather file", "Αρχείο καιρού")), "World", "World")
    Dim tFirstNode As TreeNode = Nothing
    ' Months are added in ascending order, so tFirstNode ends up as the lowest month present. If
    ' ToAir is empty, the root has no children and nothing is selected.
    For Each monthToAir As ToAir In ActiveLocation.ToAir.OrderBy(Function(toa) toa.Month)
      ' The image key is built from Month, so it matches one of the keys Month1 to Month12 for
      ' months 1 to 12.
      Dim zNode As TreeNode = tNode.Nodes.Add(String.Format("{0}", monthToAir.guid), Base.GetMonthName21(monthToAir.Month, VelmeMex.Applications.Application.Current.Language), String.Format("Month{0}", monthToAir.Month), String.Format("Month{0}", monthToAir.Month))
      zNode.Tag = monthToAir
      zNode.Expand()
      If tFirstNode Is Nothing Then tFirstNode = zNode
      ' The dark and light sol-air entries and the SHGF entry are each added only when the
      ' location returns a non-null object for that month, in the panel's current temperature or
      ' power unit.
      Dim teAirDark As TeAir = ActiveLocation.GetTeAirOfMonth(monthToAir.Month, VelmeMex.Architectural.WallColor.Dark, _Units.Unit_Temperature)
      If teAirDark IsNot Nothing Then
        Dim zzNode As TreeNode = zNode.Nodes.Add(String.Format("{0}", teAirDark.guid), Me("Sol-AirTemperarturesColorDark"), "Weather", "Weather")
        zzNode.Tag = teAirDark
      End If
      Dim teAirLight As TeAir = ActiveLocation.GetTeAirOfMonth(monthToAir.Month, VelmeMex.Architectural.WallColor.Light, _Units.Unit_Temperature)
      If teAirLight IsNot Nothing Then
        Dim zzNode As TreeNode = zNode.Nodes.Add(String.Format("{0}", teAirLight.guid), Me("Sol-AirTemperarturesColorLight"), "Weather", "Weather")
        zzNode.Tag = teAirLight
      End If
      Dim shgf As SHGF = ActiveLocation.GetSHGFOfMonth(monthToAir.Month, _Units.Unit_Power)
      If shgf IsNot Nothing Then
        Dim zzNode As TreeNode = zNode.Nodes.Add(String.Format("{0}", shgf.guid), String.Format("{0} (SHGF)", Me("SolarHeatGainFactors")), "Orbit", "Orbit")
        zzNode.Tag = shgf
      End If
    Next
    If tFirstNode IsNot Nothing Then
      WeatherFileTree.SelectedNode = tFirstNode
    End If
    tNode.Expand()
  End Sub

#End Region

  Private Sub optLanguageCheckedChanged(sender As Object, e As EventArgs) Handles optBoth.CheckedChanged, optEnglish.CheckedChanged, optGreek.CheckedChanged
    UpdateUnboundControls()
  End Sub

  Private Sub _Controls_ControlChangedData(sender As XControl, cmd As Command) Handles _Controls.ControlChangedData
    RaiseEvent DataChanged(cmd, sender)
  End Sub

#Region "Language Options X grid (WEATHER FILE)"

#Region "Support routines"

  ''' <summary>
  ''' Depth-first walk that records each control under its Name. When two controls share a name, the
  ''' first one reached is kept, but the walk still descends into the skipped control's children.
  ''' </summary>
  Private Sub GetControlsD(parent As Control, ByRef ret As Dictionary(Of String, Control))
    For Each ctrl As Control In parent.Controls
      If Not ret.ContainsKey(ctrl.Name) Then
        ret.Add(ctrl.Name, ctrl)
      End If
      GetControlsD(ctrl, ret)
    Next
  End Sub

  ''' <summary>
  ''' Returns the controls in the order the dictionary enumerates them.
  ''' </summary>
  Private Function GetControls(parent As Control) As List(Of Control)
    Dim ret As New Dictionary(Of String, Control)
    '---> Get child controls of parent.
    GetControlsD(parent, ret)
    '---> Construct list of controls.
    Dim result As New List(Of Control)
    For Each kvp As KeyValuePair(Of String, Control) In ret
      result.Add(kvp.Value)
    Next
    Return result
  End Function

  Private Sub UpdateUnboundControls()
    '---> Update greek, english and "greek / english" labels.
    For Each _control As Control In GetControls(Me)
      ' Only labels and text boxes are affected. A name containing neither word keeps its
      ' visibility, and one containing both ends up following the English check, because that test
      ' runs second.
      If TypeOf _control Is Label Or TypeOf _control Is TextBox Then
        If _control.Name.ToLowerInvariant.Contains("greek") Then
          ' For example, with optEnglish checked, a label named lblGreekTitle is hidden and a text
          ' box named txtEnglishTitle is shown.
          _control.Visible = Me.optGreek.Checked Or Me.optBoth.Checked
        End If
        If _control.Name.ToLowerInvariant.Contains("english") Then
          _control.Visible = Me.optEnglish.Checked Or Me.optBoth.Checked
        End If
      End If
    Next
  End Sub

#End Region

#End Region

  Private Sub DBGridExternalAir_InitializeRow(sender As Object, e As Infragistics.Win.UltraWinGrid.InitializeRowEventArgs)

  End Sub

  ''' <summary>
  ''' Grid edits are forwarded as this panel's DataChanged, with the grid as the source.
  ''' </summary>
  Private Sub _xGridWeather_ChangedData(sender As XControl, cmd As Command) Handles _xGridWeather.ChangedData
    RaiseEvent DataChanged(cmd, sender)
  End Sub

  Private Sub _xGridRadiation_ChangedData(sender As XControl, cmd As Command) Handles _xGridRadiation.ChangedData
    RaiseEvent DataChanged(cmd, sender)
  End Sub

  ''' <summary>
  ''' Key strokes routed here through IReceivesActions are accepted and ignored.
  ''' </summary>
  Public Sub ProcessKeyStroke(lAlt As Boolean, lCtrl As Boolean, lShift As Boolean, KeyCode As Keys) Implements IReceivesActions.ProcessKeyStroke

  End Sub

  Private Sub WeatherFileTree_DockChanged(sender As Object, e As EventArgs) Handles WeatherFileTree.DockChanged

  End Sub

End Class
End Namespace
