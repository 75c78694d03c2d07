' Lets the user choose a cable type and then a specific cable for the cable's
' Grouping.libCablePENByUser. The constructor fills the type combo, and selecting a type loads
' that type's cables into the grid. Activating a grid row records the choice as an undoable change
' in a private UndoController, recalculates the cable and refreshes the label and image. OK keeps
' the changes, which the caller can collect through GetChanges, and Cancel undoes them all. Edits
' made through the bound controls also trigger a recalculation and refresh.
Imports System.ComponentModel
Imports Infragistics.Win.UltraWinGrid
Imports VelmeMex.Applications
Imports VelmeMex.drawings
Imports VelmeMex.Electrical.Elements
Imports VelmeMex.Electrical.Libraries
Imports VelmeMex.Imaging
Imports VelmeMex.Libraries
Imports VelmeMex.TSystem.ComponentModel
Imports VelmeMex.Undo
Imports VelmeMex.WindowsForms
Imports VelmeMex.WindowsForms.Infragistics
Imports VelmeMex.WindowsForms.Infragistics.Grids

Namespace UI
Public Class frmBS7671SelectProtectiveEarthingConductor

    Inherits System.Windows.Forms.Form

    Private WithEvents _Controls As XControlList
    Private WithEvents _xGridCables As XGrid
    Private _Cable As VelmeMex.Electrical.Elements.Cable
    ''' <summary>
    ''' Holds only the changes made in this dialog, so Cancel can revert them and GetChanges can
    ''' pass them on.
    ''' </summary>
    Private _UndoController As New UndoController("", "")


    Public Sub New(ByVal Cable As VelmeMex.Electrical.Elements.Cable)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        ' Initialize Controls
        _Controls = New XControlList(Me, $"electrical\{Name}", False)

        ' Localize Controls
        _Controls.Localize(Application.Current.Language)
        Text = _Controls.getstring("Title")

        ' Set fonts
        Fonts.SetFont(Me, True)

        ' Initialize reference
        _Cable = Cable
        _xGridCables = New XGrid(GridCables, Grids.GridMode.DropDown, Application.Current.Language, _Controls.Translations, Name, {"ElotForm"}, 1)
        _xGridCables.SetInitiateGridMethod(New XGrid.InitiateGridLayout(AddressOf InitializeGridCables))
        ' Filling the combo selects an item, which raises SelectedIndexChanged. That loads the
        ' grid and can record a row change before the controls are bound below.
        FillComboBoxes()

        ' Set datasource 
        _Controls.SetDatasource(Cable.Grouping, "Grouping")
        ' Update controls
        UpdateControls()
    End Sub

    Private ReadOnly Property SelectedCableType As CableType
        Get
            ' Assumes an item is selected; each combo item wraps a CableType in its Item.
            Return CType(CbCableTypes.SelectedItem, XComboItem).Item
        End Get
    End Property

    Public ReadOnly Property GetChanges As List(Of UndoableChange)
        Get
            Dim changes As New List(Of UndoableChange)
            ' Flattens every recorded command into one list, in the order the commands were added.
            For Each command In _UndoController.Commands
                changes.AddRange(
                    command.Changes
                )
            Next

            Return changes
        End Get
    End Property

    Private Sub FillComboBoxes()
        Dim cableLibrary As New Cables(LibraryType.User)
        cableLibrary.ResolveFavorites(Cables.SharedLib)

        '' Fill electrical sources
        CbCableTypes.Items.Clear()
        Dim cables1cored As New ExtendedList(Of CableType)
        For Each favorite As Favorite(Of CableType) In cableLibrary.Favorites
            ' Only favorite types with a non-empty Cables1Cored list are offered.
            If favorite.Reference.Cables1Cored.count > 0 Then
                cables1cored.Add(favorite.Reference)
            End If
        Next

        ' Sort list
        Dim brakers = cables1cored
        ' brakers is the same list as cables1cored, so this sorts it in place by Designation.
        brakers.Sort("Designation", ComponentModel.ListSortDirection.Ascending)

        ' The type of the current final cable goes first even when it is not a favorite, so the
        ' current choice can still be selected.
        If _Cable.LibCablePENFinal IsNot Nothing AndAlso Not brakers.Contains(_Cable.LibCablePENFinal.Type) Then
            brakers.Insert(0, _Cable.LibCablePENFinal.Type)
        End If

        For Each bra As CableType In brakers
            CbCableTypes.Items.Add(New XComboItem($"{bra}", bra))
            If _Cable.LibCablePENFinal?.Type Is bra Then
                ' Selecting here raises SelectedIndexChanged, which loads this type's cables into
                ' the grid before the next line activates the current cable's row.
                CbCableTypes.SelectedItem = CbCableTypes.Items(CbCableTypes.Items.Count - 1)
                ActivateGridRow(GridCables, _Cable.LibCablePENFinal)
            End If
        Next

        ' With no favorites and no current cable the list is empty and nothing is selected.
        If CbCableTypes.SelectedItem Is Nothing AndAlso CbCableTypes.Items.Count > 0 Then
            CbCableTypes.SelectedItem = CbCableTypes.Items.Item(0)
        End If
    End Sub

    Private Sub InitializeGridCables(ByVal layout As UltraGridLayout)
        Dim band As UltraGridBand = layout.Bands(0)
        band.ColHeadersVisible = False

        ' Allows one selected row at a time and draws the active row white on blue.
        band.Override.SelectTypeRow = SelectType.Single
        band.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.True
        band.Override.ActiveRowAppearance.BackColor = Color.Blue
        band.Override.ActiveRowAppearance.ForeColor = Color.White

        band = Nothing

        ' Localize grid
        _xGridCables.Localize(Application.Current.Language, True)

    End Sub

    Private Sub UpdateControls()
        ' Manual choice is possible only while Grouping.PESeparateConductorManually is set.
        GroupCableType.Enabled = _Cable.Grouping.PESeparateConductorManually
        GridCables.Enabled = _Cable.Grouping.PESeparateConductorManually

        LabelLibCable.BackColor = If(RadioFixedByUser.Checked, Color.Yellow, Color.Transparent)
        LabelLibCable.Text = _Cable.Grouping.libCablePENFinal?.ElotForm
        ' With more than one cable, the count is prefixed; for example, 3 cables give "3x"
        ' followed by the ElotForm text.
        If _Cable.Grouping.NumberOfPENCables > 1 Then
            LabelLibCable.Text = $"{_Cable.Grouping.NumberOfPENCables}x{LabelLibCable.Text}"
        End If

        ' With no final cable, the path is just the folder prefix.
        PictureCableImage.Image = Utils.getImage($"Electrical\{_Cable.LibCablePENFinal?.Type.Image}")

        _Controls.Update("")

    End Sub

    Private Sub OK_Button_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OK_Button.Click
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Cancel_Button.Click
        ' Reverts every change recorded in this dialog, restoring the earlier libCablePENByUser.
        _undocontroller.UndoAll()
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub _Controls_ControlChangedData(sender As XControl, cmd As Command) Handles _Controls.ControlChangedData
        ' Any edit through the bound controls recalculates the cable before the display is
        ' refreshed.
        _Cable.CalculateCable(True, False)
        UpdateControls()
    End Sub

    Private Sub CbCableTypes_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CbCableTypes.SelectedIndexChanged
        _xGridCables.Datasource = SelectedCableType.GetCables(1)
        ' Keeps the user's cable active when it belongs to the new type. Otherwise the first row
        ' is activated, and its AfterRowActivate makes that row the new user cable.
        ActivateGridRow(GridCables, _Cable.Grouping.libCablePENByUser)
        If GridCables.ActiveRow Is Nothing AndAlso GridCables.Rows.Count > 0 Then
            GridCables.ActiveRow = GridCables.Rows(0)
        End If
        _Cable.CalculateCable(True, False)
        UpdateControls()
    End Sub

    Private Sub GridCables_AfterRowActivate(sender As Object, e As EventArgs) Handles GridCables.AfterRowActivate
        GridCables.ActiveRow.Selected = True
        Dim uCmd = New Command()
        ' Records libCablePENByUser moving to the row's object, together with its current value.
        ' AddExecute applies the change, so each activation becomes one undoable command.
        uCmd.Changes.Add(New UndoableChange(_Cable.Grouping, NameOf(_Cable.Grouping.libCablePENByUser), GridCables.ActiveRow.ListObject, _Cable.Grouping.libCablePENByUser, Nothing, ""))
        _UndoController.AddExecute(uCmd)

        _Cable.CalculateCable(True, False)
        UpdateControls()
    End Sub
End Class
End Namespace
