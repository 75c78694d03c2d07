' Shows a list of Url objects in an Infragistics grid with an optional thumbnail pane and, in edit
' mode, lets the user add, edit, delete and reorder entries. Each user action is expressed as
' UndoableChange objects wrapped in a Command and raised through ChangedData, after which the grid
' is rebound to _LastSource so that whatever the handlers did to the list is shown. _LastSource is
' the one list shared by SetSource, the rebind and every change builder. The grid layout is built
' by InitiateGridUrls, which is handed to XGrid and also rerun by the CanEdit setter whenever the
' mode changes.
Imports Infragistics.Win.UltraWinGrid
Imports VelmeMex.Models
Imports VelmeMex.TSystem.ComponentModel
Imports VelmeMex.Undo
Imports VelmeMex.WindowsForms
Imports VelmeMex.WindowsForms.Infragistics
Imports VelmeMex.WindowsForms.XControls

Namespace Applications.WindowsForms
Public Class UrlList
    Inherits UserControl

    ''' <summary>
    ''' The order matters: _xUrls must exist before Clear, DisplayThumb and CanEdit run, because the
    ''' CanEdit setter changes _xUrls.Mode and calls InitiateGridUrls, which localizes through
    ''' _xUrls.
    ''' </summary>
    Public Sub New(ByVal Language As String, Optional ByVal CanEdit As Boolean = False, Optional ByVal DisplayThumb As Boolean = False, Optional ByVal Source As IList(Of Url) = Nothing)
        MyBase.New()
        InitializeComponent()
        _Language = Language
        _Controls = New XControlList(Me, "common\" + Name, _Language, False)
        _Controls.Localize()
        Fonts.SetFont(Me, True)
        Dim [Mode] As Grids.GridMode = Grids.GridMode.Normal
        If (CanEdit) Then [Mode] = Grids.GridMode.Edit
        _xUrls = New XGrid(GridUrls, [Mode], _Language, _Controls.Translations, Me.Name, {"UNBOUND_Go", "Target", "Language", "Company", "Kind"}, XGrid.GridKind.WithOpenEditWindow)
        _xUrls.SetInitiateGridMethod(AddressOf InitiateGridUrls)
        ' Binding an empty list first means _LastSource holds an empty list rather than Nothing
        ' when Source is omitted, so drops and rebinds have a list to work on.
        Clear()
        If (Source IsNot Nothing) Then SetSource(Source)
        _Controls.Localize(Language)
        Me.DisplayThumb = DisplayThumb
        ' The setter applies the mode to the grid and rebuilds the layout, adding or removing the
        ' Edit and Delete button columns.
        Me.CanEdit = CanEdit
        SetIcons()
    End Sub

    Private WithEvents _Controls As XControlList
    Private WithEvents _xUrls As XGrid

    Private _Language As String

    Private Sub SetIcons()
        ToolStripMenuItemAdd.Image = Imaging.Utils.GetImage("Common\Add.png")
        ToolStripMenuItemEdit.Image = Imaging.Utils.GetImage("Common\pencil_16.png")
        ToolStripMenuItemDelete.Image = Imaging.Utils.GetImage("Common\Delete.png")
    End Sub

    Public Sub Clear()
        SetSource(New List(Of Url))
    End Sub

    ''' <summary>
    ''' Stores the list so that UpdateSourceData and the add, delete and drop handlers act on it,
    ''' then binds it and sizes the columns to the rows currently visible.
    ''' </summary>
    Public Sub SetSource(value As IList(Of Url))
        _LastSource = value
        GridUrls.DataSource = value
        GridUrls.DisplayLayout.PerformAutoResizeColumns(False, Infragistics.Win.UltraWinGrid.PerformAutoSizeType.VisibleRows, True)
    End Sub

    ''' <summary>
    ''' Same as the IList overload; the ExtendedList is kept in the same _LastSource field.
    ''' </summary>
    Public Sub SetSource(value As ExtendedList(Of Url))
        _LastSource = value
        GridUrls.DataSource = value
        GridUrls.DisplayLayout.PerformAutoResizeColumns(False, Infragistics.Win.UltraWinGrid.PerformAutoSizeType.VisibleRows, True)
    End Sub

    ''' <summary>
    ''' Ξανασύνδεση με τα ίδια data, επειδή παρουσιάζονται κάποια πρόβλημα αν μόνο τα data αλλάξουν αλλά όχι ο source.
    ''' </summary>
    Public Sub UpdateSourceData()
        ' Callers run this right after raising ChangedData; RaiseEvent runs the handlers
        ' synchronously, so any change they made to the list is in place before the rebind.
        GridUrls.DataSource = Nothing
        GridUrls.DataSource = _LastSource
        GridUrls.DisplayLayout.PerformAutoResizeColumns(False, Infragistics.Win.UltraWinGrid.PerformAutoSizeType.VisibleRows, True)
    End Sub

    Private _LastSource As IList(Of Url)

    ''' <summary>
    ''' Returns Nothing when no row is active; otherwise the Url bound to the active row.
    ''' </summary>
    Public ReadOnly Property ActiveURL As Url
        Get
            If (GridUrls.ActiveRow Is Nothing) Then
                Return Nothing
            Else
                Return DirectCast(GridUrls.ActiveRow.ListObject, Url)
            End If
        End Get
    End Property

    Public Event ChangedData(sender As Object, cmd As Command)

    ''' <summary>
    ''' Builds a new list on each read, in the order of the grid's selected rows; it is empty when
    ''' nothing is selected.
    ''' </summary>
    Public ReadOnly Property Selected As List(Of Url)
        Get
            Dim res As New List(Of Url)
            For Each Current As UltraGridRow In GridUrls.Selected.Rows
                res.Add(DirectCast(Current.ListObject, Url))
            Next
            Return res
        End Get
    End Property

    Private Property _CanEdit As Boolean = False

    ''' <summary>
    ''' Edit mode also attaches the context menu holding Add, Edit and Delete; leaving it removes
    ''' the menu, so those items cannot be reached.
    ''' </summary>
    Public Property CanEdit As Boolean
        Get
            Return _CanEdit
        End Get
        Set(value As Boolean)
            _CanEdit = value
            If (value) Then
                _xUrls.Mode = Grids.GridMode.Edit
                GridUrls.ContextMenuStrip = ContextMenuGrid
            Else
                _xUrls.Mode = Grids.GridMode.Normal
                GridUrls.ContextMenuStrip = Nothing
            End If
            InitiateGridUrls(GridUrls.DisplayLayout)
        End Set
    End Property

    ''' <summary>
    ''' Visibility of the thumbnail pane is the inverse of Panel2Collapsed, so there is no separate
    ''' field to keep in step.
    ''' </summary>
    Public Property DisplayThumb As Boolean
        Get
            Return Not SplitContainer1.Panel2Collapsed
        End Get
        Set(value As Boolean)
            SplitContainer1.Panel2Collapsed = Not value
        End Set
    End Property

    ''' <summary>
    ''' Runs on every mode change, so each step is written to work on a layout that has already been
    ''' set up once.
    ''' </summary>
    Private Sub InitiateGridUrls(layout As Infragistics.Win.UltraWinGrid.UltraGridLayout)
        _xUrls.Localize(_Language, True)
        GridUrls.Text = ""

        layout.Bands(0).Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[True]
        layout.AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ExtendLastColumn
        layout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect
        layout.Bands(0).Override.SelectTypeCell = Infragistics.Win.UltraWinGrid.SelectType.Default
        layout.Override.TipStyleCell = Infragistics.Win.UltraWinGrid.TipStyle.Hide
        layout.Grid.AllowDrop = True

        ' The Exists checks stop repeated calls from adding a column twice, and in view mode they
        ' remove Edit and Delete columns left over from an earlier edit mode.
        If (Not layout.Bands(0).Columns.Exists("UNBOUND_Go")) Then layout.Bands(0).Columns.Add("UNBOUND_Go", "")
        If (CanEdit) Then
            If (Not layout.Bands(0).Columns.Exists("UNBOUND_Edit")) Then layout.Bands(0).Columns.Add("UNBOUND_Edit", "")
            If (Not layout.Bands(0).Columns.Exists("UNBOUND_Delete")) Then layout.Bands(0).Columns.Add("UNBOUND_Delete", "")
        Else
            If (layout.Bands(0).Columns.Exists("UNBOUND_Edit")) Then layout.Bands(0).Columns.Remove("UNBOUND_Edit")
            If (layout.Bands(0).Columns.Exists("UNBOUND_Delete")) Then layout.Bands(0).Columns.Remove("UNBOUND_Delete")
        End If

        Dim vl As Infragistics.Win.ValueList
        ' The value list is created only on the first call, so the Kind column's drop-down and
        ' style are set once and then kept by the layout.
        If (Not layout.ValueLists.Exists("KindList")) Then
            vl = layout.ValueLists.Add("KindList")
            vl.ValueListItems.Add(New Infragistics.Win.ValueListItem(Url.Kinds.Article, _Controls.GetString("Article")))
            vl.ValueListItems.Add(New Infragistics.Win.ValueListItem(Url.Kinds.Catalog, _Controls.GetString("Catalog")))
            vl.ValueListItems.Add(New Infragistics.Win.ValueListItem(Url.Kinds.Html, _Controls.GetString("Html")))
            vl.ValueListItems.Add(New Infragistics.Win.ValueListItem(Url.Kinds.Other, _Controls.GetString("Other")))
            vl.ValueListItems.Add(New Infragistics.Win.ValueListItem(Url.Kinds.Pamphlet, _Controls.GetString("Pamphlet")))
            vl.ValueListItems.Add(New Infragistics.Win.ValueListItem(Url.Kinds.Theory, _Controls.GetString("Theory")))
            vl.ValueListItems.Add(New Infragistics.Win.ValueListItem(Url.Kinds.Video, _Controls.GetString("Video")))
            layout.Bands(0).Columns("Kind").ValueList = vl
            layout.Bands(0).Columns("Kind").Style = Infragistics.Win.UltraWinGrid.ColumnStyle.DropDownList
        End If

        ' Resulting column order: Target at 0, Go at 1, and in edit mode Edit at 2 and Delete at
        ' 3.
        With layout.Bands(0)
            .Columns("UNBOUND_Go").Width = 18
            .Columns("UNBOUND_Go").Header.VisiblePosition = 1
            .Columns("UNBOUND_Go").Style = Infragistics.Win.UltraWinGrid.ColumnStyle.EditButton
            .Columns("UNBOUND_Go").ButtonDisplayStyle = Infragistics.Win.UltraWinGrid.ButtonDisplayStyle.Always
            .Columns("UNBOUND_Go").CellButtonAppearance.Image = Imaging.Utils.GetImage("Common\ArrowNext_16x16.png")
            If (CanEdit) Then
                .Columns("UNBOUND_Edit").Width = 18
                .Columns("UNBOUND_Edit").Header.VisiblePosition = 2
                .Columns("UNBOUND_Edit").Style = Infragistics.Win.UltraWinGrid.ColumnStyle.EditButton
                .Columns("UNBOUND_Edit").ButtonDisplayStyle = Infragistics.Win.UltraWinGrid.ButtonDisplayStyle.Always
                .Columns("UNBOUND_Edit").CellButtonAppearance.Image = Imaging.Utils.GetImage("Common\pencil_16.png")

                .Columns("UNBOUND_Delete").Width = 18
                .Columns("UNBOUND_Delete").Header.VisiblePosition = 3
                .Columns("UNBOUND_Delete").Style = Infragistics.Win.UltraWinGrid.ColumnStyle.EditButton
                .Columns("UNBOUND_Delete").ButtonDisplayStyle = Infragistics.Win.UltraWinGrid.ButtonDisplayStyle.Always
                .Columns("UNBOUND_Delete").CellButtonAppearance.Image = Imaging.Utils.GetImage("Common\Delete.png")

                ' Kind is moved to position 8 only in edit mode; in view mode it keeps whatever
                ' position the layout gives it.
                .Columns("Kind").Header.VisiblePosition = 8
            End If
        End With

        layout.Bands(0).Columns("Target").CellAppearance.ForeColor = Color.Blue
        layout.Bands(0).Columns("Target").CellAppearance.FontData.Underline = Infragistics.Win.DefaultableBoolean.[True]
        layout.Bands(0).Columns("Target").Header.VisiblePosition = 0
    End Sub

    ''' <summary>
    ''' Runs on selection change; when no row is active or the thumbnail pane is hidden, the
    ''' previously shown image stays.
    ''' </summary>
    Private Sub GridUrls_AfterRowActivate(sender As Object, e As EventArgs) Handles GridUrls.AfterSelectChange
        If (ActiveURL IsNot Nothing) Then
            If (DisplayThumb) Then PictureBoxThumb.Image = ActiveURL.ThumbImage
        End If
    End Sub

    Private Sub GridUrls_ClickCellButton(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.CellEventArgs) Handles GridUrls.ClickCellButton
        Select Case e.Cell.Column.Key
            Case "UNBOUND_Go"
                Try
                    ' The Target text is handed to the shell to open; any exception from starting
                    ' it is discarded.
                    System.Diagnostics.Process.Start(e.Cell.Row.Cells("Target").Value.ToString)
                Catch ex As Exception
                End Try

            Case "UNBOUND_Edit"
                ' Each entry from GetPropertyValueChanges becomes one UndoableChange on the active
                ' Url, and all of them go into a single Command; nothing is raised if the dialog
                ' is cancelled.
                Using fr As New UrlEditor(_Language, ActiveURL)
                If (fr.ShowDialog = Windows.Forms.DialogResult.OK) Then
                    Dim Changes As New List(Of UndoableChange)
                    For Each item In fr.GetPropertyValueChanges
                        Changes.Add(New UndoableChange(ActiveURL, item.A, item.C, item.B, Nothing, ""))
                    Next
                    Dim cmd As New Command(Changes, "", Nothing, Nothing)
                    RaiseEvent ChangedData(Me, cmd)
                    UpdateSourceData()
                End If
                End Using

            Case "UNBOUND_Delete"
                ' Removes the active Url from _LastSource as one Command, passing -1 as the index
                ' argument.
                Dim cmd As New Command(UndoableChange.RemoveFromList(ActiveURL, _LastSource, Nothing, "", -1), "", Nothing, Nothing)
                RaiseEvent ChangedData(Me, cmd)
                UpdateSourceData()
        End Select
    End Sub

    ''' <summary>
    ''' Grid edits made through XGrid are passed on to this control's listeners unchanged, with this
    ''' control as the sender.
    ''' </summary>
    Private Sub _xUrls_ChangedData(sender As Object, cmd As Command) Handles _xUrls.ChangedData
        RaiseEvent ChangedData(Me, cmd)
    End Sub

    Private Sub ToolStripMenuItemAdd_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItemAdd.Click
        ' The editor starts from a fresh Url; on OK the result of fr.Url(True) is appended to
        ' _LastSource, passed as a non-generic IList.
        Using fr As New UrlEditor(_Language, New Url)
        If (fr.ShowDialog = Windows.Forms.DialogResult.OK) Then
            Dim NewItem As Url = fr.Url(True)
            Dim cmd As New Command(UndoableChange.AddToList(NewItem, CType(_LastSource, IList)))
            RaiseEvent ChangedData(Me, cmd)
            UpdateSourceData()
        End If
        End Using
    End Sub

    ''' <summary>
    ''' The payload is the list of selected grid rows, which DragDrop reads back by the same type.
    ''' </summary>
    Private Sub GridUrls_SelectionDrag(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles GridUrls.SelectionDrag
        Dim Selected As List(Of UltraGridRow) = Grids.GetSelectedGridRows(GridUrls)
        GridUrls.DoDragDrop(Selected, DragDropEffects.Move)
    End Sub

    Private Sub GridUrls_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles GridUrls.DragOver
        e.Effect = DragDropEffects.Move
        Dim Grid As UltraGrid = TryCast(sender, UltraGrid)
        Dim p As Point = Grid.PointToClient(New Point(e.X, e.Y))
        ' Holding the drag within 20 pixels of the top or bottom edge scrolls one line for each
        ' DragOver event.
        If (p.Y < 20) Then
            GridUrls.ActiveRowScrollRegion.Scroll(Infragistics.Win.UltraWinGrid.RowScrollAction.LineUp)
        ElseIf (p.Y > (Grid.Height - 20)) Then
            GridUrls.ActiveRowScrollRegion.Scroll(Infragistics.Win.UltraWinGrid.RowScrollAction.LineDown)
        End If
    End Sub

    ''' <summary>
    ''' A drop that does not land on a row does nothing. Otherwise the dragged rows are moved to the
    ''' target row's position as one Command, so the move is treated as a single change.
    ''' </summary>
    Private Sub GridUrls_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles GridUrls.DragDrop
        Dim pt As Point = GridUrls.PointToClient(New Point(e.X, e.Y))
        Dim element As Infragistics.Win.UIElement = GridUrls.DisplayLayout.UIElement.ElementFromPoint(pt)
        Dim targetRow As UltraGridRow = TryCast(element.GetContext(GetType(UltraGridRow), True), UltraGridRow)

        If Not targetRow Is Nothing Then
            ' The target position is looked up in _LastSource itself, because the removals and
            ' inserts are indexed against that list.
            Dim iIndex As Integer = _LastSource.IndexOf(DirectCast(targetRow.ListObject, Url))
            Dim dragged_objects = DirectCast(e.Data.GetData(GetType(List(Of UltraGridRow))), List(Of UltraGridRow))
            If (dragged_objects Is Nothing OrElse dragged_objects.Count = 0) Then Exit Sub
            ' Only the first dragged row decides the direction of the move.
            Dim indexFrom As Integer = dragged_objects(0).Index
            Dim Changes As New List(Of UndoableChange)
            ' All removals are queued before any insert, so the insert indexes refer to the list
            ' with the dragged items already taken out.
            For Each row As UltraGridRow In dragged_objects
                Changes.Add(UndoableChange.RemoveFromList(row.ListObject, _LastSource, Nothing, "", -1))
            Next
            Dim dx As Integer = iIndex
            ' Example: five items, rows 1 and 2 dropped on row 4 gives iIndex 4 > indexFrom 1, so
            ' dx = 4 - 2 = 2 and the items are inserted at 2 and 3. Row 3 dropped on row 0 gives
            ' dx = 0.
            If (iIndex > indexFrom) Then dx = iIndex - dragged_objects.Count
            For Each row As UltraGridRow In dragged_objects
                Changes.Add(UndoableChange.AddToList(row.ListObject, _LastSource, Nothing, "", dx))
                dx += 1
            Next
            Dim cmd As New Command(Changes, "", Nothing, Nothing)
            RaiseEvent ChangedData(Me, cmd)
            UpdateSourceData()
        End If
    End Sub

End Class
End Namespace
