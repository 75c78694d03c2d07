' Shows one room's cooling-load components and binds the panel's localized controls to that room.
' It shows or hides the manual and calculated load groups according to the room's RSH and RLH
' modes. SetRoom must be called before the update methods, since they read ActiveRoom. A data
' change in a bound control is re-raised as DataChanged, and the group visibility is then
' recomputed.
Imports System.Web
Imports VectorDraw.geometry
Imports VectorDraw.Render
Imports VelmeMex.Applications.UI
Imports VelmeMex.Commands
Imports VelmeMex.Controller
Imports VelmeMex.DataStructures
Imports VelmeMex.Imaging
Imports VelmeMex.Licensing
Imports VelmeMex.Models
Imports VelmeMex.Objects
Imports VelmeMex.Serialization
Imports VelmeMex.StringFunctions
Imports VelmeMex.Tests
Imports VelmeMex.Units
Imports VelmeMex.Undo
Imports VelmeMex.WindowsForms
Imports VelmeMex.WindowsForms.Toolsets

Namespace UI.CoolingLoad
  Public Partial Class pnlRoomSummary
    Implements Undo.IDataChanger, IReceivesActions, IHasHelp

    Public Event DataChanged As Undo.IDataChanger.DataChangedEventHandler Implements Undo.IDataChanger.DataChanged
    Dim WithEvents _Controls As XControlList

    Private project As HeatingProject
    Private ActiveRoom As Room

    Public ReadOnly Property HelpTopic As String Implements IHasHelp.HelpTopic
      Get
        Return "project/climatisation/building-loads/room-cooling-load-components"
      End Get
    End Property

    Public Sub New(project As HeatingProject, reloadTreeAction As Action)
      ' This call is required by the Windows Form Designer.
      InitializeComponent()
      Me.project = project
      _Controls = New XControlList(Me, "Heating\pnlRoomCoolingLoads", False)
      _Controls.Localize(VelmeMex.Applications.Application.Current.Language)
      picThermostat.Image = VelmeMex.Imaging.Utils.GetImage("Heating\summer_thermostat.jpg")

      ' The handler is attached only after the list has been built and localized, so setup does
      ' not raise DataChanged.
      AddHandler _Controls.ControlChangedData, AddressOf OnControlChangedData
    End Sub
    Private Sub OnControlChangedData(s As XControl, c As Undo.Command)
      ' Passes on the control's undo command, with the control as the source, then refreshes
      ' visibility because a mode change can change which groups apply.
      RaiseEvent DataChanged(c, s)
      UpdateHeatLoad()
    End Sub

    ''' <summary>
    ''' Calls SetRoom and returns this panel, so it can be created and bound in one expression.
    ''' </summary>
    Public Function WithRoom(room As Room) As pnlRoomSummary
      SetRoom(room)
      Return Me
    End Function

    Public Sub SetRoom(room As Room)
      ActiveRoom = room
      UpdateControls()
      UpdateUnboundControls()
    End Sub

    Public Sub UpdateControls()

      ' Units are assigned before binding and Update, so the refresh uses the project's current
      ' unit settings.
      _Controls.CurrentUnits = project.Units.GetUnitDescriptions(False)
      _Controls.SetDatasource(CType(ActiveRoom, Object), "Room")
      _Controls.Update("")
    End Sub
    Public Sub UpdateUnboundControls()
      ' For example, RSH Manually with RLH FromRoomSurfaces shows this group with only pnlRSH_User
      ' inside, and also shows groupLatentSpaceLoad.
      groupUserDefinedRSHAndRLH.Visible=(ActiveRoom.RSHMode = CentralHeating.RoomCalculationMode.Manually Or ActiveRoom.RLHMode = CentralHeating.RoomCalculationMode.Manually)
      pnlRSH_User.Visible= (ActiveRoom.RSHMode = CentralHeating.RoomCalculationMode.Manually)
      pnlRLH_User.Visible= (ActiveRoom.RLHMode = CentralHeating.RoomCalculationMode.Manually)
      groupSensibleSpaceLoad.Visible=             ActiveRoom.RSHMode = CentralHeating.RoomCalculationMode.FromRoomSurfaces 
      groupLatentSpaceLoad.Visible = ActiveRoom.RLHMode = CentralHeating.RoomCalculationMode.FromRoomSurfaces
    End Sub
    
    Private Sub UpdateHeatLoad()
      UpdateUnboundControls()

    End Sub

    ''' <summary>
    ''' Takes any command without acting on it and reports it as handled.
    ''' </summary>
    Public Function Action(cmd As String, Optional arg As Object = Nothing) As Boolean Implements IReceivesActions.Action
   
      Return True
    End Function

    Public Sub ProcessKeyStroke(lAlt As Boolean, lCtrl As Boolean, lShift As Boolean, KeyCode As Keys) Implements IReceivesActions.ProcessKeyStroke

    End Sub

   
    Private Sub btnShowRSHCalculatedValues_Click(sender As Object, e As EventArgs) Handles btnShowRSHcalc.Click
      ' Shows the calculated group even in Manually mode, but the next data change hides it again
      ' through UpdateUnboundControls.
      groupSensibleSpaceLoad.Visible = True
    End Sub

    Private Sub btnShowRLHcalc_Click(sender As Object, e As EventArgs) Handles btnShowRLHcalc.Click
      groupLatentSpaceLoad.Visible = True
    End Sub
  End Class

End Namespace 
