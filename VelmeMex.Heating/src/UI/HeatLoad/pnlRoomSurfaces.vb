Imports VelmeMex.Architectural
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Applications
Imports VelmeMex.WindowsForms
Imports VelmeMex.Undo
Imports Infragistics.Win.UltraWinGrid

Namespace UI.HeatLoad
''' <summary>
''' The surfaces of one room in a grid, with the additional coefficient and the subtotal
''' (Ak×Uk×coefficient) of each one. Surfaces added by the user are added and deleted here
''' through undoable commands that the host raises with DataChanged.
''' </summary>
Partial Public Class pnlRoomSurfaces
    Inherits System.Windows.Forms.UserControl
    Implements IDataChanger

#Region "Events"
    Public Event DataChanged As IDataChanger.DataChangedEventHandler Implements IDataChanger.DataChanged

    ''' <summary>
    ''' Raised when a row of the grid is activated, with the surface of that row.
    ''' </summary>
    Public Event SurfaceFocused(surface As Surface)

    ''' <summary>
    ''' Raised whenever the selected rows change, with the surfaces of the selected rows.
    ''' </summary>
    Public Event SelectionChanged(surfaces As IEnumerable(Of Surface))
#End Region

#Region "Fields"
    Private project As HeatingProject
    Private room As Room
    Private reloadTreeAction As Action
    Private WithEvents _Controls As XControlList
    Private WithEvents _xGrid As XGrid

    ''' <summary>
    ''' Area given to a surface the user adds; the user edits it afterwards in the grid.
    ''' </summary>
    Private Const DefaultUserSurfaceArea As Decimal = 5D
#End Region

    ''' <summary>
    ''' Bound surface properties shown in the grid, in this order. Coefficient, SubTotal and Info
    ''' are unbound columns filled for each row.
    ''' </summary>
    Public Shared ReadOnly Property GridVisibleColumns As String()
        Get
            Return {"Label", "Picture", "HeatingType", "AddedBy", "ElementTypeCodeAndDescription", "Width", "Height", "Area", "U", "AdjacentSpace", "OrientationName", "Coefficient", "SubTotal", "Info"}
        End Get
    End Property

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Must run once before SetRoom. reloadTreeAction is called after every change of the
    ''' surfaces, so the heat-load tree shows the new loads.
    ''' </summary>
    Public Sub Initialize(project As HeatingProject, reloadTreeAction As Action)
        Me.project = project
        Me.reloadTreeAction = reloadTreeAction

        _Controls = New XControlList(Me, $"Heating\{Name}", False)
        _Controls.Localize(Application.Current.Language)

        _xGrid = New XGrid(GridSurfaces, WindowsForms.Infragistics.Grids.GridMode.ReadWrite, Application.Current.Language, _Controls.Translations, Name, GridVisibleColumns, 1)
        _xGrid.SetInitiateGridMethod(AddressOf GridSurfaces_InitializeLayout)
    End Sub

    Public Sub SetRoom(room As Room)
        Me.room = room
        UpdateGrid()
    End Sub

    ''' <summary>
    ''' Rebinds the grid to the room's surfaces, so added, deleted and recalculated surfaces show.
    ''' </summary>
    Public Sub UpdateGrid()
        If _xGrid Is Nothing Then Return
        _xGrid.CurrentUnits = project.Units.GetUnitDescriptions()
        If room Is Nothing Then
            _xGrid.Datasource = New List(Of Surface)
        Else
            _xGrid.Datasource = room.Surfaces.ToList
        End If
        UpdateViewSurfacesWidthHeight()
        RaiseEvent SelectionChanged(SelectedSurfaces)
    End Sub

    ''' <summary>
    ''' Width and Height are shown only when the project setting RoomSurfacesViewWidthHeight is on.
    ''' </summary>
    Public Sub UpdateViewSurfacesWidthHeight()
        If GridSurfaces.DisplayLayout.Bands.Count = 0 Then Return
        Dim hide As Boolean = Not project.HeatingSettings.RoomSurfacesViewWidthHeight
        For Each key In {"Width", "Height"}
            If GridSurfaces.DisplayLayout.Bands(0).Columns.Exists(key) Then GridSurfaces.DisplayLayout.Bands(0).Columns(key).Hidden = hide
        Next
    End Sub

    Public ReadOnly Property SelectedSurfaces As IEnumerable(Of Surface)
        Get
            Return GridSurfaces.Selected.Rows.Cast(Of UltraGridRow).Select(Function(r) TryCast(r.ListObject, Surface)).Where(Function(s) s IsNot Nothing).ToList
        End Get
    End Property

#Region "Actions"
    ''' <summary>
    ''' Handles AddSurface and DeleteSurface (any letter case). Returns False for other commands
    ''' and when no room is set.
    ''' </summary>
    Public Function Action(cmd As String) As Boolean
        If room Is Nothing Then Return False
        Select Case cmd.ToLowerInvariant
            Case "addsurface"
                AddSurface()
                Return True
            Case "deletesurface"
                DeleteSelectedSurfaces()
                Return True
            Case "afterundo", "afterredo"
                UpdateGrid()
                Return True
        End Select
        Return False
    End Function

    ''' <summary>
    ''' Adds a user surface in contact with the exterior air, of the first external wall
    ''' construction type of the building, named "User surface n" with the next free n.
    ''' </summary>
    Private Sub AddSurface()
        Dim surface As New Surface(AddedBy.User) With {
            .Label = NextUserSurfaceName(),
            .ContactType = SurfaceContactType.ToExterior,
            .TiltType = SurfaceTiltType.Vertical,
            .ElementType = DefaultConstructionType(),
            .UserSpecifiedArea = DefaultUserSurfaceArea
        }
        surface.SetRoomAndAngle(room.ArchRoom)
        surface.HeatingType = Surface.GetHeatingType(surface)

        Dim cmd As New Command(SimpleLocalization.L("Add surface", "Προσθήκη επιφάνειας"), AddressOf AfterChange,
                               UndoableChange.AddToList(surface, CType(room.Surfaces, IList)))
        RaiseEvent DataChanged(cmd, Me)
    End Sub

    ''' <summary>
    ''' Deletes the selected surfaces that the user added. Discovered surfaces come back with the
    ''' next discovery, so they are left in place.
    ''' </summary>
    Private Sub DeleteSelectedSurfaces()
        Dim toDelete = SelectedSurfaces.Where(Function(s) s.AddedBy = AddedBy.User).ToList
        If Not toDelete.Any Then Return
        Dim changes = toDelete.Select(Function(s) UndoableChange.RemoveFromList(s, CType(room.Surfaces, IList))).ToArray
        Dim cmd As New Command(SimpleLocalization.L("Delete surface", "Διαγραφή επιφάνειας"), AddressOf AfterChange, changes)
        RaiseEvent DataChanged(cmd, Me)
    End Sub

    ''' <summary>
    ''' Runs after the command is done, undone or redone: recalculates the room, reloads the
    ''' grid and lets the host refresh the tree.
    ''' </summary>
    Private Sub AfterChange()
        room.CalculateHeatLoad()
        UpdateGrid()
        reloadTreeAction?.Invoke()
    End Sub

    Private Function NextUserSurfaceName() As String
        Dim prefix As String = SimpleLocalization.L("User surface", "Επιφάνεια χρήστη")
        Dim n As Integer = 1
        While room.Surfaces.Any(Function(s) s.Label = $"{prefix} {n}")
            n += 1
        End While
        Return $"{prefix} {n}"
    End Function

    Private Function DefaultConstructionType() As ConstructionType
        Dim types = project.Building.ConstructionTypes
        Return If(types.FirstOrDefault(Function(c) c.UmaxCategory = ConstructionType.UMaxRestrictionsCategory.ExternalWall_UT_max), types.FirstOrDefault)
    End Function
#End Region

#Region "Grid"
    Private Sub GridSurfaces_InitializeLayout(layout As UltraGridLayout)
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
                .Columns("Coefficient").Format = "N3"
                .Columns("SubTotal").Format = "N3"
                .Columns("Area").Format = "N2"
                .Columns("U").Format = "N3"
                .Columns("Picture").Style = ColumnStyle.Image
                .Columns("Info").Style = ColumnStyle.Button
                ' Only user surfaces are edited in the grid; computed columns never are.
                For Each key In {"HeatingType", "AddedBy", "ElementTypeCodeAndDescription", "U", "OrientationName", "Coefficient", "SubTotal", "Picture"}
                    .Columns(key).CellActivation = Activation.NoEdit
                Next
            End With
        End With
        UpdateViewSurfacesWidthHeight()
    End Sub

    Private Sub GridSurfaces_InitializeRow(sender As Object, e As InitializeRowEventArgs) Handles GridSurfaces.InitializeRow
        Dim surface = TryCast(e.Row.ListObject, Surface)
        If surface Is Nothing OrElse room Is Nothing Then Return
        If e.Row.Cells.Exists("Coefficient") Then e.Row.Cells("Coefficient").Value = EN12831.GetSurfaceCoefficient(room, surface)
        If e.Row.Cells.Exists("SubTotal") Then e.Row.Cells("SubTotal").Value = EN12831.GetSurfaceSubTotal(room, surface)
        If e.Row.Cells.Exists("Picture") Then
            e.Row.Cells("Picture").Appearance.BackColor = surface.GetColorForHeating()
        End If
        ' Discovered surfaces follow the building model, so only user surfaces can be edited.
        If surface.AddedBy <> AddedBy.User Then e.Row.Activation = Activation.NoEdit
    End Sub

    Private Sub GridSurfaces_AfterRowActivate(sender As Object, e As EventArgs) Handles GridSurfaces.AfterRowActivate
        Dim surface = TryCast(GridSurfaces.ActiveRow?.ListObject, Surface)
        If surface IsNot Nothing Then RaiseEvent SurfaceFocused(surface)
    End Sub

    Private Sub GridSurfaces_AfterSelectChange(sender As Object, e As AfterSelectChangeEventArgs) Handles GridSurfaces.AfterSelectChange
        RaiseEvent SelectionChanged(SelectedSurfaces)
    End Sub

    ''' <summary>
    ''' The info button shows how the additional coefficient of the surface was found.
    ''' </summary>
    Private Sub GridSurfaces_ClickCellButton(sender As Object, e As CellEventArgs) Handles GridSurfaces.ClickCellButton
        Dim surface = TryCast(e.Cell.Row.ListObject, Surface)
        If surface Is Nothing OrElse e.Cell.Column.Key <> "Info" Then Return
        MessageBox.Show(EN12831.GetSurfaceCoefficientExplanation(room, surface), surface.Label, MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    ''' <summary>
    ''' An edit made in the grid is raised as a command, and the room is recalculated.
    ''' </summary>
    Private Sub _xGrid_ChangedData(sender As XControl, cmd As Command) Handles _xGrid.ChangedData
        If cmd IsNot Nothing AndAlso cmd.AfterDo Is Nothing Then cmd.WithAfterDoUndoRedoAction(AddressOf AfterChange)
        ' A grid edit is raised before the row update that commits it to the surface: UpdateData commits it first.
        If cmd IsNot Nothing AndAlso cmd.Executed Then GridSurfaces.UpdateData()
        RaiseEvent DataChanged(cmd, sender)
        ' The grid applies its edit itself, so AfterDo does not run for it.
        If cmd IsNot Nothing AndAlso cmd.Executed Then AfterChange()
    End Sub
#End Region

End Class
End Namespace
