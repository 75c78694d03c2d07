Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Localization
Imports VelmeMex.Undo
Imports VelmeMex.WindowsForms
Imports VelmeMex.WindowsForms.Infragistics

Namespace UI
''' <summary>
''' Lists the flats of the project's building in a grid, and adds, removes and renames them
''' through the flat manager of the editing tools, so every change is an undoable command.
''' </summary>
Public Class pnlFlats : Inherits UserControl
    Implements IDataChanger

#Region "Interface Events"
    Public Event DataChanged As IDataChanger.DataChangedEventHandler Implements IDataChanger.DataChanged
#End Region

#Region "Variables"
    ''' <summary>
    ''' The grid of the flats; derived panels choose its data source in UpdateGridDataSource.
    ''' </summary>
    Protected _flats As XGrid
    Protected project As IProjectWithBuilding
    Protected building As Building
    Private WithEvents _flatManager As FlatManager
    Dim strings As New LocalizedStringsGrEn(Applications.Application.Current.Language)
#End Region

#Region "Constructor"

    Public Sub New(project As IProjectWithBuilding, tools As Tools.IEditingTools)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        Me.project = project
        Me.building = project.Building
        _flatManager = tools.GetFlatManager()

        btnAdd.Text = strings.AddGet("Add flat", "Προσθήκη διαμερίσματος")
        btnDelete.Text = strings.AddGet("Delete flat", "Διαγραφή διαμερίσματος")
        btnRename.Text = strings.AddGet("Rename flat", "Μετονομασία διαμερίσματος")

        _flats = New XGrid(GridFlats, Grids.GridMode.ReadOnly, Applications.Application.Current.Language,
                           New Dictionary(Of String, Dictionary(Of String, String)), Name,
                           {"Code", "Name", "Owner", "Area", "RoomSummary"}, 1)
        UpdateGridDataSource()
    End Sub

#End Region

#Region "Events"

    Private Sub btnAdd_Click(sender As Object, e As EventArgs) Handles btnAdd.Click
        _flatManager.AddFlat()
        UpdateGridDataSource()
    End Sub

    Private Sub btnDelete_Click(sender As Object, e As EventArgs) Handles btnDelete.Click
        Dim flat = SelectedFlat()
        If flat Is Nothing Then Return
        _flatManager.RemoveFlat(flat)
        UpdateGridDataSource()
    End Sub

    Private Sub btnRename_Click(sender As Object, e As EventArgs) Handles btnRename.Click
        _flatManager.RenameFlat(SelectedFlat())
        UpdateGridDataSource()
    End Sub

    Private Sub GridFlats_DoubleClickRow(sender As Object, e As Global.Infragistics.Win.UltraWinGrid.DoubleClickRowEventArgs) Handles GridFlats.DoubleClickRow
        btnRename_Click(sender, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' The flat manager raises its commands after building them; add and remove leave them to be
    ''' executed here, rename has executed its own already.
    ''' </summary>
    Private Sub _flatManager_UndoableCommand(c As Command) Handles _flatManager.UndoableCommand
        If Not c.Executed Then c.Execute()
        RaiseEvent DataChanged(c, Me)
    End Sub

#End Region

#Region "Private methods"

    ''' <summary>
    ''' Binds the grid to the building's flats.
    ''' </summary>
    Protected Overridable Sub UpdateGridDataSource()
        _flats.Datasource = Nothing
        _flats.Datasource = building.Flats.ToList()
    End Sub

    Private Function SelectedFlat() As Flat
        If GridFlats.ActiveRow Is Nothing Then Return Nothing
        Return TryCast(GridFlats.ActiveRow.ListObject, Flat)
    End Function

#End Region

End Class
End Namespace
