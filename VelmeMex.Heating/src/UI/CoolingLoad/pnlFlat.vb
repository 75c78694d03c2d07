Imports VelmeMex.Architectural
Imports VelmeMex.Applications
Imports VelmeMex.WindowsForms
Imports VelmeMex.Applications.WindowsForms
Imports VelmeMex.Undo

Namespace UI.CoolingLoad
Public Class pnlFlat
    Implements IHasHelp
    Implements IDataChanger
    Private project As HeatingProject
    Private activeFlat As Heating.Elements.Flat = Nothing
    Public Event DataChanged(ByVal cmd As Command, ByVal sender As Object) Implements IDataChanger.DataChanged

    ''' <summary>
    ''' Το θέμα για το οποίο θα παρέχετε βοήθεια όταν πατήθεί F1
    ''' </summary>
    Public ReadOnly Property HelpTopic As String = "project/climatisation/zones/system-type" Implements IHasHelp.HelpTopic

    ''' <summary>
    ''' Συλλογή με τα controls της φόρμας
    ''' </summary>
    ''' <remarks>
    ''' Για να γίνει η αντιστοίχηση! των δεδομένων με τα controls της φόρμας
    ''' </remarks>
    Dim WithEvents _Controls As XControlList

    Public Sub New(ByVal project As HeatingProject)
        MyBase.New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        Me.project = project
        ' Add any initialization after the InitializeComponent() call.
        '
        ' Δημιουργώ με inline πρόσβαση την συλλογή controls της φόρμας
        ' Η παράμετρος 'basefolder' που περνάμε στο constructor είναι ο
        ' φάκελος με τις φόρμες του εφαρμογής
        ' 
        _Controls = New XControlList(Me, "Heating\pnlRoomCoolingLoads", False)

        ' Φορτώνω τυχών προσωρινά τροποποιημένες ιδιότητες
        _Controls.Localize(VelmeMex.Applications.Application.Current.Language)
        pnlRoomsList.Initialize(project)
    End Sub
    Public Sub SetFlat(ByVal flat As Architectural.Elements.Flat)
        ' The zone must be a Heating.Elements.Flat, or the cast throws.
        activeFlat = CType(flat, Heating.Elements.Flat)
        _Controls.CurrentUnits = project.Units.GetUnitDescriptions(False)
        'Φορτώνω τις ενότητες των τιμών
        Applications.WindowsForms.UnitsFunctions.ChangeUnitLabelsToProjectUnits(project.Units, Me)
        'Περνάω σαν πηγή δεδομένων τη ζώνη
        _Controls.SetDatasource(flat, "Flat")
        'Μεταφέρω τα δεδομένα στις φόρμες
        _Controls.Update("")
        ' The diagram has no data column in its Tag, so it is set by hand once the bound values
        ' are loaded.
        UpdateUnboundControls()
        ' Rooms belong to this zone only when their architectural flat is this same object, not an
        ' equal one.
        Dim rooms As IEnumerable(Of Room) = From r In project.Rooms(Nothing, Nothing) Where r.ArchRoom.Flat Is flat
        pnlRoomsList.SetRooms(rooms)
    End Sub

    Private Sub _Controls_ControlChangedData(ByVal sender As _
            WindowsForms.XControl, ByVal cmd As Undo.Command) Handles _Controls.ControlChangedData
        RaiseEvent DataChanged(cmd, sender)
        ' Only the first change of the command is checked; the system radio buttons write
        ' SystemNo, which the diagram follows.
        If cmd.Changes(0).PropertyName = "SystemNo" Then UpdateUnboundControls()
    End Sub
    ''' <summary>
    ''' Returns this panel so it can be loaded in one expression.
    ''' </summary>
    Public Function WithFlat(ByVal flat As Architectural.Elements.Flat) As pnlFlat
        SetFlat(flat)
        Return Me
    End Function

    Private Sub UpdateUnboundControls()
        ' Runs only after SetFlat has set activeFlat, since a Nothing zone cannot be read. A
        ' SystemNo matching no case leaves the previous diagram in place.
        Select Case activeFlat.SystemNo
            Case CoolingSettings.ZoneSystem.All_Air
                picPipe.Image = Imaging.Utils.GetImage("Heating\aircondition_system_all_air.jpg")
            Case CoolingSettings.ZoneSystem.Air_water
                picPipe.Image = Imaging.Utils.GetImage("Heating\aircondition_system_air_water.jpg")
            Case CoolingSettings.ZoneSystem.All_water
                picPipe.Image = Imaging.Utils.GetImage("Heating\aircondition_system_all_water.jpg")
            Case CoolingSettings.ZoneSystem.Split_Units
                picPipe.Image = Imaging.Utils.GetImage("Heating\aircondition_system_split_units.jpg")
        End Select
    End Sub

End Class
End Namespace
