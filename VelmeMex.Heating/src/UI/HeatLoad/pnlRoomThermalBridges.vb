Imports VelmeMex.Architectural
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Applications
Imports VelmeMex.WindowsForms
Imports VelmeMex.Undo
Imports Infragistics.Win.UltraWinGrid

Namespace UI.HeatLoad
''' <summary>
''' The thermal bridges of one room in a grid, with the additional coefficient and the subtotal
''' (Ψl×l×coefficient) of each one. Bridges added by the user are added and deleted here through
''' undoable commands that the host raises with DataChanged.
''' </summary>
Partial Public Class pnlRoomThermalBridges
    Inherits System.Windows.Forms.UserControl
    Implements IDataChanger

#Region "Events"
    Public Event DataChanged As IDataChanger.DataChangedEventHandler Implements IDataChanger.DataChanged

    ''' <summary>
    ''' Raised when a row of the grid is activated, with the bridge of that row.
    ''' </summary>
    Public Event ThermalBridgeFocused(bridge As ThermalBridge)

    ''' <summary>
    ''' Raised whenever the selected rows change, with the bridges of the selected rows.
    ''' </summary>
    Public Event SelectionChanged(bridges As IEnumerable(Of ThermalBridge))
#End Region

#Region "Fields"
    Private project As HeatingProject
    Private room As Room
    Private reloadTreeAction As Action
    Private WithEvents _Controls As XControlList
    Private WithEvents _xGrid As XGrid

    ''' <summary>
    ''' Length and Ψ given to a bridge the user adds; the user edits them afterwards in the grid.
    ''' </summary>
    Private Const DefaultUserBridgeLength As Decimal = 5D
    Private Const DefaultUserBridgePsi As Decimal = 0.5D
#End Region

    ''' <summary>
    ''' Bound bridge properties shown in the grid, in this order. Coefficient, SubTotal and Info
    ''' are unbound columns filled for each row.
    ''' </summary>
    Public Shared ReadOnly Property GridVisibleColumns As String()
        Get
            Return {"Name", "Picture", "ContactType", "AddedBy", "Code", "Length", "Psi", "AdjacentSpace", "Coefficient", "SubTotal", "Info"}
        End Get
    End Property

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Must run once before SetRoom. reloadTreeAction is called after every change of the
    ''' bridges, so the heat-load tree shows the new loads.
    ''' </summary>
    Public Sub Initialize(project As HeatingProject, reloadTreeAction As Action)
        Me.project = project
        Me.reloadTreeAction = reloadTreeAction

        _Controls = New XControlList(Me, $"Heating\{Name}", False)
        _Controls.Localize(Application.Current.Language)

        _xGrid = New XGrid(GridThermalBridges, WindowsForms.Infragistics.Grids.GridMode.ReadWrite, Application.Current.Language, _Controls.Translations, Name, GridVisibleColumns, 1)
        _xGrid.SetInitiateGridMethod(AddressOf GridThermalBridges_InitializeLayout)
    End Sub

    Public Sub SetRoom(room As Room)
        Me.room = room
        UpdateGrid()
    End Sub

    Public Sub UpdateGrid()
        If _xGrid Is Nothing Then Return
        _xGrid.CurrentUnits = project.Units.GetUnitDescriptions()
        If room Is Nothing Then
            _xGrid.Datasource = New List(Of ThermalBridge)
        Else
            _xGrid.Datasource = room.ThermalBridges.ToList
        End If
        RaiseEvent SelectionChanged(SelectedBridges)
    End Sub

    Public ReadOnly Property SelectedBridges As IEnumerable(Of ThermalBridge)
        Get
            Return GridThermalBridges.Selected.Rows.Cast(Of UltraGridRow).Select(Function(r) TryCast(r.ListObject, ThermalBridge)).Where(Function(b) b IsNot Nothing).ToList
        End Get
    End Property

#Region "Actions"
    ''' <summary>
    ''' Handles AddThermalBridge and DeleteThermalBridge (any letter case). Returns False for other
    ''' commands and when no room is set.
    ''' </summary>
    Public Function Action(cmd As String) As Boolean
        If room Is Nothing Then Return False
        Select Case cmd.ToLowerInvariant
            Case "addthermalbridge"
                AddThermalBridge()
                Return True
            Case "deletethermalbridge"
                DeleteSelectedBridges()
                Return True
            Case "afterundo", "afterredo"
                UpdateGrid()
                Return True
        End Select
        Return False
    End Function

    ''' <summary>
    ''' Adds a user bridge to the exterior air, named "User thermal bridge n" with the next free n.
    ''' </summary>
    Private Sub AddThermalBridge()
        Dim bridge As New ThermalBridge(AddedBy.User) With {
            .Name = NextUserBridgeName(),
            .ContactType = SurfaceHeatingType.ToExterior,
            .Psi = DefaultUserBridgePsi,
            .Length = DefaultUserBridgeLength,
            .Room = room.ArchRoom
        }
        Dim cmd As New Command(SimpleLocalization.L("Add thermal bridge", "Προσθήκη θερμογέφυρας"), AddressOf AfterChange,
                               UndoableChange.AddToList(bridge, CType(room.ThermalBridges, IList)))
        RaiseEvent DataChanged(cmd, Me)
    End Sub

    ''' <summary>
    ''' Deletes the selected bridges that the user added; the others follow the building model.
    ''' </summary>
    Private Sub DeleteSelectedBridges()
        Dim toDelete = SelectedBridges.Where(Function(b) b.AddedBy = AddedBy.User).ToList
        If Not toDelete.Any Then Return
        Dim changes = toDelete.Select(Function(b) UndoableChange.RemoveFromList(b, CType(room.ThermalBridges, IList))).ToArray
        Dim cmd As New Command(SimpleLocalization.L("Delete thermal bridge", "Διαγραφή θερμογέφυρας"), AddressOf AfterChange, changes)
        RaiseEvent DataChanged(cmd, Me)
    End Sub

    Private Sub AfterChange()
        room.CalculateHeatLoad()
        UpdateGrid()
        reloadTreeAction?.Invoke()
    End Sub

    Private Function NextUserBridgeName() As String
        Dim prefix As String = SimpleLocalization.L("User thermal bridge", "Θερμογέφυρα χρήστη")
        Dim n As Integer = 1
        While room.ThermalBridges.Any(Function(b) b.Name = $"{prefix} {n}")
            n += 1
        End While
        Return $"{prefix} {n}"
    End Function
#End Region

#Region "Grid"
    Private Sub GridThermalBridges_InitializeLayout(layout As UltraGridLayout)
        With layout
            .Override.RowSelectors = Infragistics.Win.DefaultableBoolean.True
            .Override.RowSelectorNumberStyle = RowSelectorNumberStyle.ListIndex
            .Override.SelectTypeRow = SelectType.Extended
            .Override.AllowDelete = Infragistics.Win.DefaultableBoolean.False
            .AutoFitStyle = AutoFitStyle.ExtendLastColumn
            With .Bands(0)
                .ColHeaderLines = 2
                For Each key In {"Picture", "Coefficient", "SubTotal", "Info"}
                    If Not .Columns.Exists(key) Then .Columns.Add(key)
                Next
                .Columns("Length").Format = "N2"
                .Columns("Psi").Format = "N3"
                .Columns("Coefficient").Format = "N3"
                .Columns("SubTotal").Format = "N3"
                .Columns("Picture").Style = ColumnStyle.Image
                .Columns("Info").Style = ColumnStyle.Button
                For Each key In {"ContactType", "AddedBy", "Coefficient", "SubTotal", "Picture"}
                    .Columns(key).CellActivation = Activation.NoEdit
                Next
            End With
        End With
    End Sub

    Private Sub GridThermalBridges_InitializeRow(sender As Object, e As InitializeRowEventArgs) Handles GridThermalBridges.InitializeRow
        Dim bridge = TryCast(e.Row.ListObject, ThermalBridge)
        If bridge Is Nothing OrElse project Is Nothing Then Return
        If e.Row.Cells.Exists("Coefficient") Then e.Row.Cells("Coefficient").Value = EN12831.GetThermalBridgeCoefficient(project, bridge)
        If e.Row.Cells.Exists("SubTotal") Then e.Row.Cells("SubTotal").Value = EN12831.GetThermalBridgeSubTotal(project, bridge)
        If bridge.AddedBy <> AddedBy.User Then e.Row.Activation = Activation.NoEdit
    End Sub

    Private Sub GridThermalBridges_AfterRowActivate(sender As Object, e As EventArgs) Handles GridThermalBridges.AfterRowActivate
        Dim bridge = TryCast(GridThermalBridges.ActiveRow?.ListObject, ThermalBridge)
        If bridge IsNot Nothing Then RaiseEvent ThermalBridgeFocused(bridge)
    End Sub

    Private Sub GridThermalBridges_AfterSelectChange(sender As Object, e As AfterSelectChangeEventArgs) Handles GridThermalBridges.AfterSelectChange
        RaiseEvent SelectionChanged(SelectedBridges)
    End Sub

    ''' <summary>
    ''' The info button opens the bridge's details with the explanation of its coefficient.
    ''' </summary>
    Private Sub GridThermalBridges_ClickCellButton(sender As Object, e As CellEventArgs) Handles GridThermalBridges.ClickCellButton
        Dim bridge = TryCast(e.Cell.Row.ListObject, ThermalBridge)
        If bridge Is Nothing OrElse e.Cell.Column.Key <> "Info" Then Return
        Using frm As New frmThermalBridgeInfo(project, bridge)
            frm.ShowDialog(Me)
        End Using
    End Sub

    Private Sub _xGrid_ChangedData(sender As XControl, cmd As Command) Handles _xGrid.ChangedData
        If cmd IsNot Nothing AndAlso cmd.AfterDo Is Nothing Then cmd.WithAfterDoUndoRedoAction(AddressOf AfterChange)
        ' A grid edit is raised before the row update that commits it to the thermal bridge: UpdateData commits it first.
        If cmd IsNot Nothing AndAlso cmd.Executed Then GridThermalBridges.UpdateData()
        RaiseEvent DataChanged(cmd, sender)
        ' The grid applies its edit itself, so AfterDo does not run for it.
        If cmd IsNot Nothing AndAlso cmd.Executed Then AfterChange()
    End Sub
#End Region

End Class
End Namespace
