' A dialog for browsing, adding, removing and editing opening types of one family, either doors or
' windows together with glazing, shows a list beside a property grid bound to the current
' selection. The constructor localizes the form, builds the grid, fills the list filtered by the
' selected type's subtype and then selects that type. Each add, remove and grid edit is applied at
' once to the shared list or object and recorded in a private undo controller. Closing with
' anything but OK undoes them all, while UndoCommand bundles them into one command already marked
' as executed.
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Geometry
Imports VelmeMex.Math
Imports VelmeMex.WindowsForms
Imports VelmeMex.Imaging
Imports VelmeMex.TSystem.ComponentModel
Imports VelmeMex.WindowsForms.PropertiesGrid
Imports VelmeMex.Physics.ConstructionType
Imports VelmeMex.Localization
Imports VelmeMex.Undo
Imports VelmeMex.Architectural.UndoCommands
Namespace UI.ConstructionTypes
Public Class frmBrowseSimpleOpenTypes

    Dim _Language As String
    Private WithEvents _Controls As XControlList
    ''' <summary>
    ''' Looks up localized text through the control list, merging the param values into it; before
    ''' _Controls is created it returns the key followed by " not found".
    ''' </summary>
    Private ReadOnly Property _Strings(ByVal p1 As String, ByVal ParamArray param() As String) As String
        Get
            If _Controls IsNot Nothing Then
                Return _Controls.GetMergedString(p1, param)
            Else
                Return p1 & " not found"
            End If
        End Get

    End Property

    Private WithEvents _xOTypePropGrid As XPropertyGrid
    Private _undoControler As UndoController
    Private _units As Units
    Private _otypes As IList(Of OpeningType)
    ''' <summary>
    ''' Maps a type to the elements that use it; any type present as a key is refused by
    ''' RemoveOType.
    ''' </summary>
    Private _OTypesUsages As Dictionary(Of OpeningType, List(Of Element))

    Private _oType As OpeningType
    Public Property OpeningType As OpeningType
        Get
            Return _oType
        End Get
        Set(value As OpeningType)
            ' Returning early for the same instance stops the loop back through
            ' ItemSelectionChanged when the matching row is selected below, and keeps the grid
            ' from being reset.
            If _oType IsNot Nothing AndAlso _oType Is value Then Exit Property
            _oType = value
            _xOTypePropGrid.Source = _oType
            ' If the type is not in the filtered list, for example a door while windows are shown,
            ' no row stays selected but the grid still shows it.
            listOTypes.SelectedItems.Clear()
            If _otypes IsNot Nothing Then
                For Each li As ListViewItem In listOTypes.Items
                    If li.Tag Is _oType Then
                        li.Selected = True
                        listOTypes.Update()
                        Exit For
                    End If
                Next
            End If

        End Set
    End Property

    ''' <summary>
    ''' Fixed from the initially selected type; it drives the list filter, the icon, the grid fields
    ''' and the code prefix of new types.
    ''' </summary>
    Private _type As OpeningType.SubType
    Public ReadOnly Property UndoCommand As Command
        Get
            ' Flattens the changes of every recorded command and collects each distinct changed
            ' OpeningType once; with no changes the property returns Nothing.
            Dim changes As New List(Of UndoableChange)
            Dim items As New List(Of OpeningType)
            For Each cmd As Command In _undoControler.Commands
                For Each ch As UndoableChange In cmd.Changes
                    changes.Add(ch)
                    If Not items.Contains(CType(ch.DataObject, OpeningType)) Then items.Add(CType(ch.DataObject, OpeningType))
                Next
            Next
            If changes.Count > 0 Then
                Dim rcmd As New ChangeOpeningTypeCommand(items, changes, "")
                ' Marked as executed because each change was already applied while the dialog was
                ' open.
                rcmd.Executed = True
                Return rcmd
            Else
                Return Nothing
            End If
        End Get

    End Property


    ''' <summary>
    ''' selected must not be Nothing, since its Type is read. The grid is built and the list loaded
    ''' before OpeningType is set, because the setter writes the grid source and searches the list
    ''' rows.
    ''' </summary>
    Public Sub New(Types As IList(Of OpeningType), selected As OpeningType, OTypesUsages As Dictionary(Of OpeningType, List(Of Element)), units As Units, language As String)

        ' This call is required by the designer.
        InitializeComponent()

        Fonts.SetFont(Me, True)
        _Language = language
        _Controls = New XControlList(Me, "Openings\frmBrowseOpenTypes", False)
        _Controls.Localize(_Language)

        _xOTypePropGrid = New XPropertyGrid(language, Nothing, False, True)
        _xOTypePropGrid.Control.Dock = DockStyle.Fill
        SplitContainer1.Panel2.Controls.Add(_xOTypePropGrid.Control)

        Text = _Strings("Title")
        _units = units
        _otypes = Types
        _OTypesUsages = OTypesUsages
        _type = selected.Type
        StartPosition = FormStartPosition.CenterScreen
        SetIcons()
        LoadList()
        InitiateCTypePropGrid()
        OpeningType = selected
        _undoControler = New UndoController("", "")
    End Sub

    Private Sub SetIcons()
        If _type = OpeningType.SubType.Door Then
            Icon = Imaging.Utils.GetIcon("Openings\door_16.png", -1)
        Else 'Window
            Icon = Imaging.Utils.GetIcon("Openings\window_16.png", -1)
        End If
        cmnuAdd.Image = Imaging.Utils.GetImage("Overlays\plus.png")
        cmnuRemove.Image = Imaging.Utils.GetImage("Overlays\x_16.png")


    End Sub

    Private Sub LoadList(Optional mitem As Object = Nothing)
        'Load list
        Dim list As New ExtendedList(Of OpeningType)
        For Each item As OpeningType In _otypes
            ' Windows and glazing are listed together: with _type Window, both Window and Glazing
            ' items appear, while Door shows only doors.
            If (item.Type = _type) OrElse (((item.Type = OpeningType.SubType.Glazing) And (_type = OpeningType.SubType.Window))) OrElse ((item.Type = OpeningType.SubType.Window) And (_type = OpeningType.SubType.Glazing)) Then
                list.Add(item)
            End If
        Next
        list.Sort("Code", System.ComponentModel.ListSortDirection.Ascending)
        listOTypes.BeginUpdate()
        listOTypes.Clear()
        listOTypes.Columns.Add("Code")
        listOTypes.Columns.Add("Name")
        listOTypes.Columns.Add("Dimensions")
        For Each o In list
            ' Thumbnails are cached in imgList under the guid string, so a reload reuses them;
            ' UpdateListItem replaces the cached image after an edit.
            If Not imgList.Images.ContainsKey(o.guid.ToString) Then
                Dim img = Sketches.ConstructionTypeSketcher.GetOpeningTypeThumbnail(o, 64, 64, Nothing)
                imgList.Images.Add(o.guid.ToString, img)
            End If
            Dim li As New ListViewItem(o.Code, o.guid.ToString)
            li.Tag = o
            li.SubItems.Add(o.Name)
            ' Two decimals are used here, so a width of 0.9 and a height of 2.1 read "0.90 x 2.10"
            ' followed by the length unit's description.
            li.SubItems.Add(o.InitialWidth.ToString("N2") & " x " & o.InitialHeight.ToString("N2") & " " & Units.UnitConverter.GetUnitDescription(_units.Unit_Length, False))
            listOTypes.Items.Add(li)

        Next
        listOTypes.EndUpdate()
    End Sub

    Private Sub InitiateCTypePropGrid()
        _xOTypePropGrid.Categorized = True
        If _type = OpeningType.SubType.Door Then
            ' Only doors expose DoorType; windows and glazing show just code, name and size.
            _xOTypePropGrid.Initialize({"Code", "Name", "DoorType", "InitialWidth", "InitialHeight"}, True, True)
        Else
            _xOTypePropGrid.Initialize({"Code", "Name", "InitialWidth", "InitialHeight"}, True, True)
        End If
    End Sub


    ''' <summary>
    ''' Refreshes the thumbnail and the three columns of the row tagged with o, with sizes at three
    ''' decimals; the row keeps its place even when Code changes, until the next LoadList sorts
    ''' again.
    ''' </summary>
    Private Sub UpdateListItem(o As OpeningType)
        listOTypes.BeginUpdate()
        For Each li As ListViewItem In listOTypes.Items
            If li.Tag Is o Then
                Dim img = Sketches.ConstructionTypeSketcher.GetOpeningTypeThumbnail(o, 64, 64, Nothing)
                If imgList.Images.ContainsKey(o.guid.ToString) Then
                    imgList.Images.RemoveByKey(o.guid.ToString)
                End If
                imgList.Images.Add(o.guid.ToString, img)
                li.Text = o.Code
                li.SubItems(1).Text = o.Name
                li.SubItems(2).Text = o.InitialWidth.ToString("N3") & " x " & o.InitialHeight.ToString("N3") & " " & Units.UnitConverter.GetUnitDescription(_units.Unit_Length, False)
                Exit For
            End If
        Next
        listOTypes.EndUpdate()
    End Sub


    Private Sub AddNewOType()
        Dim newOtype As OpeningType = Nothing
        Select Case _type
            Case OpeningType.SubType.Window, OpeningType.SubType.Glazing
                ' The addition runs before the concatenation, so with 3 listed items the code is
                ' "W4"; only the filtered rows are counted.
                newOtype = New OpeningType("W" & listOTypes.Items.Count + 1, _type, _Strings("%%Window%%"), _units, "", "")
            Case Else
                newOtype = New OpeningType("D" & listOTypes.Items.Count + 1, _type, _Strings("%%Door%%"), _units, "", "")
        End Select
        newOtype.U_mode_Index = OpeningType.UmodeIndex.UserDefined
        ' Executed immediately and then stored, so UndoAll can reverse it and UndoCommand can
        ' report it.
        Dim cmd As New Command(UndoableChange.AddToList(newOtype, _otypes, Nothing, "", -1), "", Nothing, Nothing)
        cmd.Execute(False)
        _undoControler.Add(cmd)
        ' Reloading shows the new type in sorted order, and selecting it puts it in the grid for
        ' editing.
        LoadList()
        OpeningType = newOtype
    End Sub

    Private Sub RemoveOType()
        ' The count is over the whole list of every subtype, not the filtered rows, so the last
        ' remaining type can never be removed.
        If _otypes.Count = 1 Then Exit Sub


        ' The message receives the type's code and the number of elements that use it.
        If _OTypesUsages.ContainsKey(OpeningType) Then
            MsgBox(_Strings("Message_CannotRemoveBuildingComponent_IsUsedInNsurfaces", OpeningType.Code, _OTypesUsages(OpeningType).Count.ToString), MsgBoxStyle.Exclamation)
        Else
            Dim cmd As New Command(UndoableChange.RemoveFromList(OpeningType, _otypes, Nothing, "", -1), "", Nothing, Nothing)
            cmd.Execute(False)
            _undoControler.Add(cmd)
            LoadList()
            ' After a removal the first row is selected; if the filtered list is now empty, the
            ' first type of the full list is chosen even though it has no row.
            If listOTypes.Items.Count > 0 Then
                OpeningType = CType(listOTypes.Items(0).Tag, OpeningType)
            Else
                OpeningType = _otypes(0)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Grid edits arrive as commands that are already applied; they are recorded for undo and the
    ''' row is refreshed to match.
    ''' </summary>
    Private Sub _xoTypePropGrid_ChangedData(sender As XControl, cmd As Command, propertyItem As PropData, boundObject As Object) Handles _xOTypePropGrid.ChangedData
        _undoControler.Add(cmd)
        UpdateListItem(OpeningType)
    End Sub

    Private Sub ButtonOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub ButtonCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub frmBrowseSimpleOpenTypes_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' Unless the dialog ends with OK, every add, remove and property edit from this session
        ' is reverted.
        If DialogResult <> Windows.Forms.DialogResult.OK Then _undoControler.UndoAll()
    End Sub


    ''' <summary>
    ''' A double-click accepts the dialog just like OK.
    ''' </summary>
    Private Sub listOTypes_DoubleClick(sender As Object, e As EventArgs) Handles listOTypes.DoubleClick
        DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub listOTypes_ItemSelectionChanged(sender As Object, e As ListViewItemSelectionChangedEventArgs) Handles listOTypes.ItemSelectionChanged
        ' Deselection events, including those raised when the setter clears the selection, are
        ' ignored.
        If e.IsSelected And e.Item IsNot Nothing Then
            OpeningType = CType(e.Item.Tag, OpeningType)
        End If
    End Sub

    ''' <summary>
    ''' Shared handler for both menu entries, dispatching on which item raised the click.
    ''' </summary>
    Private Sub cmnuMyTree_Click(sender As Object, e As EventArgs) Handles cmnuAdd.Click, cmnuRemove.Click
        Select Case True
            Case sender Is cmnuAdd
                AddNewOType()
            Case sender Is cmnuRemove
                RemoveOType()
        End Select
    End Sub


    Private Sub cmnuMyTree_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles cmnuMyTree.Opening
        ' The menu is suppressed when adding and removing are disabled, and Remove appears only
        ' while a row is selected.
        If Not CanAddRemove Then e.Cancel = True

        cmnuRemove.Visible = listOTypes.SelectedItems.Count > 0
    End Sub

    ''' <summary>
    ''' Reads the add/remove panel's visibility; turning it off also collapses the property grid
    ''' panel, so editing is hidden as well.
    ''' </summary>
    Public Property CanAddRemove As Boolean
        Get
            Return pnlAddRemove.Visible
        End Get
        Set(value As Boolean)
            SplitContainer1.Panel2Collapsed = Not value
            pnlAddRemove.Visible = value
        End Set
    End Property

    Private Sub ButtonAdd_Click(sender As Object, e As EventArgs) Handles ButtonAdd.Click
        AddNewOType()
    End Sub

    Private Sub ButtonDelete_Click(sender As Object, e As EventArgs) Handles ButtonDelete.Click
        RemoveOType()
    End Sub

End Class
End Namespace
