' Edits how radiators are connected: their family, the connection option the family's radiator
' type allows, the piping mode and the thermostatic head. One ShowDialog overload starts from a
' list of placed radiators and the other from tool parameters; both set the project before Fill,
' because Fill lists the project's families. Fill loads the combos while _FillingByCode stops the
' change handlers from running, then picks defaults for anything still unselected. After the
' dialog closes, the caller reads the results from the controls. Valves and valve kit come from
' the project's radiator settings for the chosen mode, and GetRadiator combines everything into a
' new radiator.
Imports VelmeMex.Applications
Imports VelmeMex.Heating.Elements
Imports VelmeMex.Heating.Products
Imports VelmeMex.Piping.Products
Imports VelmeMex.Piping.Products.ElementAccessories

Namespace UI
''' <summary>
''' Dialog for the radiator family and the way radiators are connected: the connection option
''' the family's radiator type allows, the one- or two-pipe connection mode and the thermostatic
''' head. The valves and the valve kit follow from the mode and the project's radiator settings.
''' </summary>
Public Class frmRadiatorConnectionOptions

#Region "Parameters"
    ''' <summary>
    ''' The radiator family and connection settings a radiator tool places radiators with.
    ''' </summary>
    Public Class Parameters
        Public Property ModelTable As RadiatorTable
        Public Property ConnectionSettings As RadiatorConnectionSettings

        Public Sub New(modelTable As RadiatorTable, connectionSettings As RadiatorConnectionSettings)
            Me.ModelTable = modelTable
            Me.ConnectionSettings = connectionSettings
        End Sub
    End Class
#End Region

#Region "Fields"
    ''' <summary>
    ''' Set by both ShowDialog overloads before Fill. It supplies the family list and every
    ''' accessory model, so those properties give Nothing until the dialog has been shown.
    ''' </summary>
    Private _Project As HeatingProject
    ''' <summary>
    ''' The radiator whose accessories' rotations are kept, when editing placed radiators.
    ''' </summary>
    Private _Template As Radiator
    ''' <summary>
    ''' True only while Fill sets the combos, so their change events don't refill the options or
    ''' update the controls partway through.
    ''' </summary>
    Private _FillingByCode As Boolean = False
#End Region

    Public Sub New()
        InitializeComponent()
        Localize()
    End Sub

    Private Sub Localize()
        ' Shorthand so each control's text is given as an English and a Greek pair.
        Dim L = Function(en As String, gr As String) SimpleLocalization.L(en, gr)
        Me.Text = L("Radiator connection options", "Επιλογές σύνδεσης θερμαντικού σώματος")
        LabelModelTable.Text = L("Radiator family", "Οικογένεια θερμαντικών σωμάτων")
        LabelConnectionOption.Text = L("Connection", "Σύνδεση")
        LabelConnectionMode.Text = L("Piping system", "Σύστημα σωληνώσεων")
        CheckThermostaticHead.Text = L("Thermostatic head", "Θερμοστατική κεφαλή")
        LabelThermostaticHeadPosition.Text = L("Head position", "Θέση κεφαλής")
        ButtonOK.Text = "OK"
        ButtonCancel.Text = L("Cancel", "Άκυρο")
    End Sub

#Region "Show"
    ''' <summary>
    ''' Edits placed radiators; the dialog starts from the first one.
    ''' </summary>
    Public Overloads Function ShowDialog(radiators As List(Of Radiator)) As DialogResult
        ' The list must hold at least one radiator. Only the first radiator's settings are shown,
        ' and it also supplies the floor and accessory rotations that GetRadiator reuses.
        _Template = radiators(0)
        _Project = _Template.Project
        ' Fill reads _Project.Radiators, so the project must be set on the line above first.
        Fill(_Template.ModelTable, _Template.ConnectionSettings)
        Return MyBase.ShowDialog()
    End Function

    ''' <summary>
    ''' Chooses the parameters of radiators to be placed.
    ''' </summary>
    Public Overloads Function ShowDialog(parameters As Parameters, project As HeatingProject) As DialogResult
        ' Cleared so that the floor and rotations of radiators edited in an earlier showing don't
        ' carry over to new radiators.
        _Template = Nothing
        _Project = project
        Fill(parameters.ModelTable, parameters.ConnectionSettings)
        Return MyBase.ShowDialog()
    End Function

    Private Sub Fill(table As RadiatorTable, settings As RadiatorConnectionSettings)
        _FillingByCode = True
        ComboModelTable.Items.Clear()
        For Each t In _Project.Radiators
            ComboModelTable.Items.Add(t)
        Next
        ' A family the project doesn't list is inserted first so it can still be selected. Nothing
        ' is never added, which leaves no family and the OK button disabled.
        If table IsNot Nothing AndAlso Not ComboModelTable.Items.Contains(table) Then ComboModelTable.Items.Insert(0, table)
        ComboModelTable.SelectedItem = table

        ComboConnectionMode.Items.Clear()
        ' Every value of the enum is listed, so the settings' mode is always found below.
        For Each mode As RadiatorConnectionSettings.InitialConnectionModes In [Enum].GetValues(GetType(RadiatorConnectionSettings.InitialConnectionModes))
            ComboConnectionMode.Items.Add(mode)
        Next
        ComboThermostaticHeadPosition.Items.Clear()
        For Each pos As RadiatorConnectionSettings.ThermostaticHeadPositions In [Enum].GetValues(GetType(RadiatorConnectionSettings.ThermostaticHeadPositions))
            ComboThermostaticHeadPosition.Items.Add(pos)
        Next

        ' The options must be listed before the saved option is restored, since a ComboBox only
        ' selects an item it contains. An option the family's type doesn't allow leaves none
        ' selected.
        FillConnectionOptions()
        If settings IsNot Nothing Then
            ComboConnectionOption.SelectedItem = settings.ConnectionOption
            ComboConnectionMode.SelectedItem = settings.InitialConnectionMode
            CheckThermostaticHead.Checked = settings.HasThermostaticHead
            ComboThermostaticHeadPosition.SelectedItem = settings.ThermostaticHeadPosition
        End If
        ' Fallbacks for a missing or disallowed choice. For example, if the type allows options A
        ' and B and the saved option is C, A is selected.
        If ComboConnectionOption.SelectedIndex < 0 AndAlso ComboConnectionOption.Items.Count > 0 Then ComboConnectionOption.SelectedIndex = 0
        ' The same mode that ConnectionSettings falls back to when no mode is selected.
        If ComboConnectionMode.SelectedIndex < 0 Then ComboConnectionMode.SelectedItem = RadiatorConnectionSettings.InitialConnectionModes.TwoPipe_Classic_Angle_Valves
        If ComboThermostaticHeadPosition.SelectedIndex < 0 Then ComboThermostaticHeadPosition.SelectedIndex = 0
        _FillingByCode = False
        ' Runs after the guard is cleared, so the head position and OK button reflect the final
        ' selections.
        UpdateControls()
    End Sub

    ''' <summary>
    ''' The connection options the radiator type of the chosen family allows.
    ''' </summary>
    Private Sub FillConnectionOptions()
        ' Kept so that switching families keeps the option whenever the new family's type also
        ' allows it.
        Dim previous = ComboConnectionOption.SelectedItem
        ComboConnectionOption.Items.Clear()
        Dim table = ModelTable
        Dim options As New List(Of RadiatorConnectionSettings.ConnectionOptions)
        ' No family, or a radiator type missing from the map, gives an empty list, so no option
        ' can be chosen and OK stays disabled.
        If table IsNot Nothing AndAlso RadiatorTable.RadiatorTypeConnectionOptions.ContainsKey(table.RadiatorType) Then options = RadiatorTable.RadiatorTypeConnectionOptions(table.RadiatorType)
        For Each o In options
            ComboConnectionOption.Items.Add(o)
        Next
        If previous IsNot Nothing AndAlso ComboConnectionOption.Items.Contains(previous) Then ComboConnectionOption.SelectedItem = previous
    End Sub

    Private Sub ComboModelTable_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboModelTable.SelectedIndexChanged
        If _FillingByCode Then Return
        FillConnectionOptions()
        ' A new family whose type doesn't allow the previous option falls back to its first
        ' option.
        If ComboConnectionOption.SelectedIndex < 0 AndAlso ComboConnectionOption.Items.Count > 0 Then ComboConnectionOption.SelectedIndex = 0
        UpdateControls()
    End Sub

    ''' <summary>
    ''' Handles three controls, because each of them changes only the head position's enabled state
    ''' and the OK button.
    ''' </summary>
    Private Sub CheckThermostaticHead_CheckedChanged(sender As Object, e As EventArgs) Handles CheckThermostaticHead.CheckedChanged, ComboConnectionMode.SelectedIndexChanged, ComboConnectionOption.SelectedIndexChanged
        If _FillingByCode Then Return
        UpdateControls()
    End Sub

    Private Sub UpdateControls()
        ComboThermostaticHeadPosition.Enabled = CheckThermostaticHead.Checked
        ' OK needs a family, an option and a mode; the head position is not required.
        ButtonOK.Enabled = ModelTable IsNot Nothing AndAlso ComboConnectionOption.SelectedItem IsNot Nothing AndAlso ComboConnectionMode.SelectedItem IsNot Nothing
    End Sub
#End Region

#Region "Results"
    Public ReadOnly Property ModelTable As RadiatorTable
        Get
            ' Nothing when no family is selected.
            Return TryCast(ComboModelTable.SelectedItem, RadiatorTable)
        End Get
    End Property

    ''' <summary>
    ''' The connection settings as chosen in the dialog, a new object on each read.
    ''' </summary>
    Public ReadOnly Property ConnectionSettings As RadiatorConnectionSettings
        Get
            ' Undefined when no option is selected, for example when the family's type allows
            ' none.
            Dim opt = If(ComboConnectionOption.SelectedItem Is Nothing, RadiatorConnectionSettings.ConnectionOptions.Undefined, CType(ComboConnectionOption.SelectedItem, RadiatorConnectionSettings.ConnectionOptions))
            Dim mode = If(ComboConnectionMode.SelectedItem Is Nothing, RadiatorConnectionSettings.InitialConnectionModes.TwoPipe_Classic_Angle_Valves, CType(ComboConnectionMode.SelectedItem, RadiatorConnectionSettings.InitialConnectionModes))
            ' A new object on each read, so changing it doesn't alter the dialog.
            Dim settings As New RadiatorConnectionSettings(opt, mode)
            settings.HasThermostaticHead = CheckThermostaticHead.Checked
            If ComboThermostaticHeadPosition.SelectedItem IsNot Nothing Then settings.ThermostaticHeadPosition = CType(ComboThermostaticHeadPosition.SelectedItem, RadiatorConnectionSettings.ThermostaticHeadPositions)
            Return settings
        End Get
    End Property

    Public ReadOnly Property HasThermostaticHead As Boolean
        Get
            ' True only when the box is checked and the project's radiator settings name a head
            ' model; with no project it is False.
            Return CheckThermostaticHead.Checked AndAlso ThermostaticHeadModel IsNot Nothing
        End Get
    End Property

    Public ReadOnly Property ThermostaticHeadModel As PipeAccessoryModel
        Get
            Return _Project?.RadiatorSettings.ThermostaticHead
        End Get
    End Property

    Private ReadOnly Property Mode As RadiatorConnectionSettings.InitialConnectionModes
        Get
            ' Each read builds a whole new ConnectionSettings just to take its mode.
            Return ConnectionSettings.InitialConnectionMode
        End Get
    End Property

    ''' <summary>
    ''' The valve kit of the project's radiator settings for the chosen mode; Nothing for the
    ''' classic two-pipe modes, which use separate valves.
    ''' </summary>
    Public ReadOnly Property KitAccessoryModel As PipeAccessoryModel
        Get
            Dim rs = _Project?.RadiatorSettings
            If rs Is Nothing Then Return Nothing
            ' For example, OnePipe_WallConnected gives the single-pipe wall kit. The classic modes
            ' fall to Case Else.
            Select Case Mode
                Case RadiatorConnectionSettings.InitialConnectionModes.OnePipe_FloorConnected : Return rs.SinglePipeSystemValveKitFloorConnection
                Case RadiatorConnectionSettings.InitialConnectionModes.OnePipe_WallConnected : Return rs.SinglePipeSystemValveKitWallConnection
                Case RadiatorConnectionSettings.InitialConnectionModes.TwoPipe_DoubleValve_FloorConnected : Return rs.TwoPipeSystemDoubleValveFloorConnection
                Case RadiatorConnectionSettings.InitialConnectionModes.TwoPipe_DoubleValve_WallConnected : Return rs.TwoPipeSystemDoubleValveWallConnection
                Case Else : Return Nothing
            End Select
        End Get
    End Property

    ''' <summary>
    ''' The supply valve for the classic two-pipe modes, angle or straight; Nothing otherwise.
    ''' </summary>
    Public ReadOnly Property InletAccessoryModel As PipeAccessoryModel
        Get
            Dim rs = _Project?.RadiatorSettings
            If rs Is Nothing Then Return Nothing
            ' Only the two classic modes give valves, and KitAccessoryModel sends both of them to
            ' Case Else, so these properties never give a radiator both valves and a kit.
            Select Case Mode
                Case RadiatorConnectionSettings.InitialConnectionModes.TwoPipe_Classic_Angle_Valves : Return rs.TwoPipeSystemInletValveAngle
                Case RadiatorConnectionSettings.InitialConnectionModes.TwoPipe_Classic_Straight_Valves : Return rs.TwoPipeSystemInletValveStraight
                Case Else : Return Nothing
            End Select
        End Get
    End Property

    ''' <summary>
    ''' The return valve for the classic two-pipe modes, angle or straight; Nothing otherwise.
    ''' </summary>
    Public ReadOnly Property OutletAccessoryModel As PipeAccessoryModel
        Get
            Dim rs = _Project?.RadiatorSettings
            If rs Is Nothing Then Return Nothing
            Select Case Mode
                Case RadiatorConnectionSettings.InitialConnectionModes.TwoPipe_Classic_Angle_Valves : Return rs.TwoPipeSystemOutletValveAngle
                Case RadiatorConnectionSettings.InitialConnectionModes.TwoPipe_Classic_Straight_Valves : Return rs.TwoPipeSystemOutletValveStraight
                Case Else : Return Nothing
            End Select
        End Get
    End Property

    Public Function GetParameters() As Parameters
        ' Holds the current choices and can be passed back to the parameters overload of
        ' ShowDialog the next time.
        Return New Parameters(ModelTable, ConnectionSettings)
    End Function

    ''' <summary>
    ''' A radiator with the chosen family, connection and accessories. Its accessories keep the
    ''' rotations of the radiator the dialog was opened with, if any.
    ''' </summary>
    Public Function GetRadiator() As Radiator
        Dim table = ModelTable
        ' The family's first RadiatorModel is used. No family, or none of that type, gives
        ' Nothing.
        Dim model = If(table Is Nothing, Nothing, table.Models.OfType(Of RadiatorModel).FirstOrDefault)
        ' Unnamed and at the origin. It takes the template's floor when editing, and Nothing
        ' otherwise.
        Dim rad As New Radiator("", New Geometry.Point(0, 0, 0), 0, 0, table, model, ConnectionSettings, _Template?.Floor, Nothing, _Project)
        If InletAccessoryModel IsNot Nothing Then
            ' The valve keeps the rotation of the template's inlet valve; otherwise it starts at
            ' 0.
            rad.InletAccessories.Add(New PipeAccessory(_Project) With {.Model = InletAccessoryModel, .RotationOnAxis = If(_Template?.InletAccessory Is Nothing, 0, _Template.InletAccessory.RotationOnAxis)})
        End If
        If OutletAccessoryModel IsNot Nothing Then
            rad.OutletAccessories.Add(New PipeAccessory(_Project) With {.Model = OutletAccessoryModel, .RotationOnAxis = If(_Template?.OutletAccessory Is Nothing, 0, _Template.OutletAccessory.RotationOnAxis)})
        End If
        ' Only a kit accessory the new radiator already holds is changed. In the classic modes its
        ' model becomes Nothing.
        If rad.KitAccessory IsNot Nothing Then
            rad.KitAccessory.Model = KitAccessoryModel
            ' The rotation is copied only when the template had a kit; otherwise the new kit keeps
            ' its own.
            If _Template?.KitAccessory IsNot Nothing Then rad.KitAccessory.RotationOnAxis = _Template.KitAccessory.RotationOnAxis
        End If
        Return rad
    End Function
#End Region

    Private Sub ButtonOK_Click(sender As Object, e As EventArgs) Handles ButtonOK.Click
        DialogResult = DialogResult.OK
        Close()
    End Sub

    Private Sub ButtonCancel_Click(sender As Object, e As EventArgs) Handles ButtonCancel.Click
        DialogResult = DialogResult.Cancel
        Close()
    End Sub

End Class
End Namespace
