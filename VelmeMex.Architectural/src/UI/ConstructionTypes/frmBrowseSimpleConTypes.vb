' Lets the user browse, add, remove and edit construction types in a dialog without touching the
' caller's objects until the caller asks for a command. The constructor deep-copies the supplied
' list, and every edit, addition and removal goes to those copies and is recorded in a local undo
' controller, so Cancel can roll them back. UndoCommand later compares each copy with its original
' and builds one command that would apply the differences, additions and deletions to the original
' list. The list view and the property grid show the same current type, kept in step through
' CurrentConstructionType.
Imports System.ComponentModel
Imports VelmeMex.Architectural.Sketches
Imports VelmeMex.Reflection
Imports VelmeMex.Undo
Imports VelmeMex.WindowsForms

Namespace UI.ConstructionTypes
Public Class frmBrowseSimpleConTypes

    Private WithEvents _Controls As XControlList

    Private _Language As String
    Private _units As Units

    ''' <summary>
    ''' The caller's list; this form only reads it, and UndoCommand builds changes that target it.
    ''' </summary>
    Private _ctypesOriginal As IList(Of Elements.ConstructionType)
    ''' <summary>
    ''' Holds originals, not copies, so UndoCommand can emit removals against _ctypesOriginal.
    ''' </summary>
    Private _DeletedCtypes As New List(Of Elements.ConstructionType)
    Private _ctypesCopy As New List(Of Elements.ConstructionType)
    ''' <summary>
    ''' Keys are the working copies and values their originals; a copy missing from this map was
    ''' added in this dialog.
    ''' </summary>
    Private _CopyToOriginalMap As New Dictionary(Of Elements.ConstructionType, Elements.ConstructionType)
    ''' <summary>
    ''' Originals mapped to the elements that use them; RemoveCType refuses to delete any type found
    ''' here.
    ''' </summary>
    Private _CTypesUsages As Dictionary(Of Elements.ConstructionType, List(Of Elements.Element))
    Private _cType As Elements.ConstructionType
    ''' <summary>
    ''' The element type of the type passed in at construction; it decides which types
    ''' GetCurrentConTypes lists.
    ''' </summary>
    Private _elType As Elements.ConstructionType.ElementTypes

    Public Sub New(ByVal Types As IList(Of Elements.ConstructionType),
                   ByVal selected As Elements.ConstructionType,
                   ByVal CTypesUsages As Dictionary(Of Elements.ConstructionType, List(Of Elements.Element)),
                   ByVal units As Units,
                   ByVal language As String)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        VelmeMex.WindowsForms.Fonts.SetFont(Me)
        _Language = language

        ' Must be created before any Me(...) lookup, because the indexer returns a "not found"
        ' text while _Controls is Nothing.
        _Controls = New XControlList(Me, "ConstructionTypes\frmBrowseConTypes")
        _Controls.Localize(_Language)

        _xCTypePropGrid = New XPropertyGrid(language)
        _xCTypePropGrid.Control.Dock = DockStyle.Fill
        Me.SplitContainer1.Panel2.Controls.Add(_xCTypePropGrid.Control)

        Me.Text = Me("Title")

        _units = units
        _ctypesOriginal = Types
        ' Copies must exist and _elType must be set before LoadList, since the list is built from
        ' filtered copies.
        CopyOriginalObjects()
        _CTypesUsages = CTypesUsages
        _elType = selected.ElementType
        Me.StartPosition = FormStartPosition.CenterScreen
        SetIcons()
        LoadList()
        InitiateCTypePropGrid()

        ' The caller passes an original, but the list and grid hold copies, so the matching copy
        ' is found through the map and selected after the list is filled.
        For Each kvp As KeyValuePair(Of Elements.ConstructionType, Elements.ConstructionType) In _CopyToOriginalMap
            If kvp.Value Is selected Then
                CurrentConstructionType = kvp.Key
                Exit For
            End If
        Next

        _undoControler = New UndoController("", "")


    End Sub
    ''' <summary>
    ''' Rebuilds the copy list and copy-to-original map together so each copy has exactly one entry
    ''' pointing at its source.
    ''' </summary>
    Private Sub CopyOriginalObjects()
        _ctypesCopy.Clear()
        _CopyToOriginalMap.Clear()
        For Each ct As Elements.ConstructionType In _ctypesOriginal
            Dim ctn As Elements.ConstructionType = CopyUtil.GetCopy(ct)
            _ctypesCopy.Add(ctn)
            _CopyToOriginalMap.Add(ctn, ct)
        Next

    End Sub
#Region "Form Controls"


    Private Sub SetIcons()


        Me.Icon = VelmeMex.Imaging.Utils.GetIcon("ConstructionTypes\construction_type_16.png", -1)

        Me.cmnuAdd.Image = VelmeMex.Imaging.Utils.GetImage("Overlays\plus.png")
        Me.cmnuRemove.Image = VelmeMex.Imaging.Utils.GetImage("Overlays\x_16.png")
    End Sub


    Private Sub InitiateCTypePropGrid()
        Me._xCTypePropGrid.Categorized = True
        ' Only these seven properties are shown in the grid, and only they are compared in
        ' UndoCommand.
        _xCTypePropGrid.Initialize(New String() {"Code", "Name", "Thickness", "FillColor", "FillBkColor", "HatchPattern", "HatchScale"}, True, True)
        _xCTypePropGrid.Properties("HatchPattern").EditorType = PropertiesGrid.EditorTypes.FillPattern
        ' Offers every hatch name from the shared library as both display text and value of the
        ' pattern combo box.
        _xCTypePropGrid.Properties("HatchPattern").ComboBoxItems = Libraries.Hatches.SharedLib.HatchNames.Select(Function(n) New XComboItem(n, n)).ToList
    End Sub

    ''' <summary>
    ''' Returns copies whose element type equals _elType plus, in any case, wall types; e.g. with
    ''' _elType = Walls only walls are returned, otherwise the selected kind and walls together.
    ''' </summary>
    Private Function GetCurrentConTypes() As TSystem.ComponentModel.ExtendedList(Of Elements.ConstructionType)
        Dim cTypesCol As New TSystem.ComponentModel.ExtendedList(Of Elements.ConstructionType)()
        For Each t As Elements.ConstructionType In _ctypesCopy
            If t.ElementType = _elType Then
                cTypesCol.Add(t)
            ElseIf t.ElementType = Elements.ConstructionType.ElementTypes.Walls Then 'For all connection purposes, these are allowed
                cTypesCol.Add(t)
            End If
        Next
        Return cTypesCol
    End Function


    ''' <summary>
    ''' Rebuilds the whole list view from the filtered copies sorted by Code, resetting columns each
    ''' time because Clear removes them too.
    ''' </summary>
    Private Sub LoadList(Optional ByVal mitem As Object = Nothing)
        Dim sketcher As New ConstructionTypeSketcher()
        Dim cTypesCol As TSystem.ComponentModel.ExtendedList(Of Elements.ConstructionType) =
            GetCurrentConTypes()

        'Sort to codes 
        cTypesCol.Sort("Code", System.ComponentModel.ListSortDirection.Ascending)
        listCTypes.BeginUpdate()
        listCTypes.Clear()

        'Create all columns
        listCTypes.Columns.Add("Code")
        listCTypes.Columns.Add("Name")
        listCTypes.Columns.Add("Thickness")

        For Each ct As Elements.ConstructionType In cTypesCol
            Dim itm As ListViewItem
            ' Thumbnails are cached in the image list keyed by the type's guid, so a rebuild
            ' reuses images already drawn; UpdateListItem replaces a stale one.
            If Not imgList.Images.ContainsKey(ct.guid.ToString) Then
                Dim bm = VelmeMex.Libraries.HatchPattern.Thumbnail(ct.HatchPattern, ct.HatchScale, ct.FillColor, ct.FillBkColor, ct.Thickness, ct.Thickness, True, ct.PenColor, 64, 64)
                imgList.Images.Add(ct.guid.ToString, bm)
            End If

            itm = New ListViewItem(ct.Code, ct.guid.ToString)
            itm.Tag = ct
            itm.SubItems.Add(ct.Name)

            ' Thickness is shown with three decimals, e.g. 0.25 becomes "0.250", followed by the
            ' description of the project's length unit.
            itm.SubItems.Add(Me("Thickness") & " " & ct.Thickness.ToString("N3") & " " & Units.UnitConverter.GetUnitDescription(_units.Unit_Length))
            listCTypes.Items.Add(itm)
        Next
        listCTypes.EndUpdate()
    End Sub


    ''' <summary>
    ''' Finds the row whose Tag is this exact object, redraws its thumbnail and refreshes its three
    ''' columns; it stops at the first match.
    ''' </summary>
    Private Sub UpdateListItem(ByVal t As Elements.ConstructionType)
        listCTypes.BeginUpdate()
        For Each itm As ListViewItem In listCTypes.Items
            If itm.Tag Is t Then
                Dim img As Image = VelmeMex.Libraries.HatchPattern.Thumbnail(t.HatchPattern, t.HatchScale,
                                                                           t.FillColor, t.FillBkColor, t.Thickness, t.Thickness,
                                                                           True, t.PenColor, 64, 64)
                ' The old image is removed first because adding an existing key would not replace
                ' the cached thumbnail.
                If imgList.Images.ContainsKey(t.guid.ToString) Then imgList.Images.RemoveByKey(t.guid.ToString)
                imgList.Images.Add(t.guid.ToString, img)
                itm.Text = t.Code
                itm.SubItems(1).Text = t.Name
                itm.SubItems(2).Text = Me("Thickness") & " " & t.Thickness.ToString("N3") & " " & Units.UnitConverter.GetUnitDescription(_units.Unit_Length)
                Exit For
            End If
        Next
        listCTypes.EndUpdate()
    End Sub

    Private Sub AddNewCType()

        ' The + binds tighter than &, so the count is incremented before joining: with 3 rows the
        ' code is "T4".
        Dim t As New Elements.ConstructionType("T" & listCTypes.Items.Count + 1,
                                               Elements.ConstructionType.UMaxRestrictionsCategory.ExternalWall_UT_max,
                                               Me("Message_ExtWall"))
        t.U_mode_Index = Elements.ConstructionType.UmodeIndex.UserDefined


        ' Added through an undoable command on the copy list so Cancel's UndoAll can take it out
        ' again; the new type has no map entry, which UndoCommand reads as an addition.
        Dim cmd As New Command(UndoableChange.AddToList(t, _ctypesCopy), "")
        cmd.Execute()
        _undoControler.Add(cmd)
        LoadList()
        CurrentConstructionType = t
    End Sub

    ''' <summary>
    ''' Works on CurrentConstructionType, not on the list selection, and only after three checks: at
    ''' least two visible types remain, the original is not in use, and the user confirms.
    ''' </summary>
    Private Sub RemoveCType()
        Dim cTypesCol As TSystem.ComponentModel.ExtendedList(Of Elements.ConstructionType) =
            GetCurrentConTypes()

        If cTypesCol.Count = 1 Then
            MsgBox(Me("Message_CannotRemoveLastCType"), MsgBoxStyle.Exclamation)
        Else
            ' A type added in this dialog has no original, so the usage check is skipped for it.
            If _CopyToOriginalMap.ContainsKey(CurrentConstructionType) AndAlso
               _CTypesUsages.ContainsKey(_CopyToOriginalMap(CurrentConstructionType)) Then

                ' The message is filled with the type's code and the number of elements that use
                ' it.
                MsgBox(Me("Message_CannotRemoveBuildingComponent_IsUsedInNsurfaces",
                          CurrentConstructionType.Code, _CTypesUsages(_CopyToOriginalMap(CurrentConstructionType)).Count.ToString()),
                       MsgBoxStyle.Exclamation)
            Else
                If MsgBox(Me("Message_ConfirmDelete", CurrentConstructionType.Code), MsgBoxStyle.YesNo Or MsgBoxStyle.Question) =
                   MsgBoxResult.Yes Then

                    Dim cmd As New Command(UndoableChange.RemoveFromList(CurrentConstructionType, _ctypesCopy), "")
                    If _CopyToOriginalMap.ContainsKey(CurrentConstructionType) Then
                        ' Recorded before the command runs, while the copy is still in the list;
                        ' only types that came from the caller are recorded.
                        _DeletedCtypes.Add(_CopyToOriginalMap(CurrentConstructionType))
                    End If
                    cmd.Execute()
                    _undoControler.Add(cmd)
                    LoadList()
                    ' After removal the first listed type becomes current, so the grid never keeps
                    ' showing the removed object.
                    If GetCurrentConTypes.Count > 0 Then
                        CurrentConstructionType = GetCurrentConTypes()(0)
                    End If
                End If
            End If
        End If

    End Sub


    ''' <summary>
    ''' Default indexer giving localized text with parameters merged in, which lets the form write
    ''' Me("Key", args).
    ''' </summary>
    Default Friend ReadOnly Property [_Strings](ByVal p1 As String, ByVal ParamArray param As String()) As String
        Get
            If _Controls IsNot Nothing Then
                Return _Controls.GetMergedString(p1, param)
            Else
                Return p1 & " not found"
            End If

        End Get
    End Property
#End Region

#Region "Form Properties"
    ''' <summary>
    ''' Gives the caller its own object back for types that existed before, and the copy itself for
    ''' a type added in this dialog.
    ''' </summary>
    Public ReadOnly Property SelectedConstructionType() As Elements.ConstructionType
        Get
            If CurrentConstructionType IsNot Nothing AndAlso _CopyToOriginalMap.ContainsKey(CurrentConstructionType) Then
                Return _CopyToOriginalMap(CurrentConstructionType)
            Else
                Return CurrentConstructionType
            End If
        End Get
    End Property

    Private Property CurrentConstructionType() As Elements.ConstructionType
        Get
            Return _cType

        End Get
        Set(value As Elements.ConstructionType)
            ' Setting Selected below raises ItemSelectionChanged, which assigns the same object
            ' again; this early exit stops that round trip.
            If Not _cType Is Nothing AndAlso _cType Is value Then Exit Property

            _cType = value
            _xCTypePropGrid.Source = _cType

            ' Clearing the selection first makes sure exactly one row is highlighted for the new
            ' current type.
            Me.listCTypes.SelectedItems.Clear()
            If Not _cType Is Nothing Then
                For Each itm As ListViewItem In Me.listCTypes.Items
                    itm.Selected = False
                    If itm.Tag Is _cType Then
                        itm.Selected = True
                        listCTypes.Update()
                        Exit For
                    End If
                Next

            End If
        End Set
    End Property


    ''' <summary>
    ''' Builds, but does not execute, one command that carries this dialog's edits onto the
    ''' originals; it returns Nothing when no copy differs and nothing was added or deleted.
    ''' </summary>
    Public ReadOnly Property UndoCommand As Command
        Get
            Dim allChanges As New List(Of UndoableChange)
            Dim cNewList As New List(Of Elements.ConstructionType)

            For Each t As Elements.ConstructionType In _ctypesCopy
                ' Mapped copies are compared field by field, and each difference becomes a change
                ' on the original with the copy's value as the new one.
                If _CopyToOriginalMap.ContainsKey(t) Then
                    Dim tOriginal As Elements.ConstructionType = _CopyToOriginalMap(t)

                    If tOriginal.Code <> t.Code Then allChanges.Add(New UndoableChange(tOriginal,
                                                              "Code", t.Code, tOriginal.Code, Nothing, ""))
                    If tOriginal.Name <> t.Name Then allChanges.Add(New UndoableChange(tOriginal,
                                                              "Name", t.Name, tOriginal.Name, Nothing, ""))
                    If Not tOriginal.Thickness = t.Thickness Then

                        allChanges.Add(New UndoableChange(tOriginal,
                                                                  "Thickness", t.Thickness, tOriginal.Thickness, Nothing, ""))
                    End If

                    If Not tOriginal.FillColor = t.FillColor Then allChanges.Add(New UndoableChange(tOriginal,
                                                              "FillColor", t.FillColor, tOriginal.FillColor, Nothing, ""))
                    If Not tOriginal.FillBkColor = t.FillBkColor Then allChanges.Add(New UndoableChange(tOriginal,
                                                              "FillBkColor", t.FillBkColor, tOriginal.FillBkColor, Nothing, ""))
                    If tOriginal.HatchPattern <> t.HatchPattern Then allChanges.Add(New UndoableChange(tOriginal,
                                                             "HatchPattern", t.HatchPattern, tOriginal.HatchPattern, Nothing, ""))
                    If Not tOriginal.HatchScale = t.HatchScale Then allChanges.Add(New UndoableChange(tOriginal,
                                                             "HatchScale", t.HatchScale, tOriginal.HatchScale, Nothing, ""))

                    cNewList.Add(tOriginal)
                Else
                    ' Copies without an original are appended to the caller's list themselves, not
                    ' copied again.
                    allChanges.Add(UndoableChange.AddToList(t, _ctypesOriginal, Nothing, "", -1))
                    cNewList.Add(t)
                End If
            Next
            ' Each deleted original gets a removal from the caller's list and is also passed in
            ' cNewList to the command.
            For Each t As Elements.ConstructionType In _DeletedCtypes
                allChanges.Add(UndoableChange.RemoveFromList(t, _ctypesOriginal, Nothing, "", -1))
                cNewList.Add(t)

            Next

            If allChanges.Count > 0 Then
                Dim cmd As Command = New UndoCommands.ChangeConstructionTypeCommand(cNewList, allChanges, "")
                Return cmd
            Else
                Return Nothing
            End If
        End Get
    End Property


    Private WithEvents _xCTypePropGrid As XPropertyGrid
    Private _undoControler As UndoController

    ''' <summary>
    ''' The grid already applied the edit to the current copy; recording its command lets Cancel
    ''' revert it, and the row is redrawn to show the new values.
    ''' </summary>
    Private Sub _xCTypePropGrid_ChangedData(sender As XControl, cmd As Command, propertyItem As PropertiesGrid.PropData, boundObject As Object) Handles _xCTypePropGrid.ChangedData
        _undoControler.Add(cmd)
        Me.UpdateListItem(CurrentConstructionType)
    End Sub

    ''' <summary>
    ''' Opens the hatch library picker and sets both pattern and scale from the chosen hatch in one
    ''' command, so they change together.
    ''' </summary>
    Private Sub _xCTypePropGrid_PropertyButtonClicked(sender As XPropertyGrid, ByVal Propdata As PropertiesGrid.PropData) Handles _xCTypePropGrid.PropertyButtonClicked
        Using fPatterns As New frmSelectLibHatch(False, False)
            If fPatterns.ShowDialog = Windows.Forms.DialogResult.OK Then
                Dim allChanges As New List(Of UndoableChange)
                allChanges.Add(New UndoableChange(Me._cType, "HatchPattern", fPatterns.SelectedHatch.Name, Me._cType.HatchPattern))
                allChanges.Add(New UndoableChange(Me._cType, "HatchScale", fPatterns.SelectedHatch.DefaultScale, Me._cType.HatchScale))

                Dim cmd As New Command(allChanges, Me("%%ChangedFillStyle%%", _cType.Code))
                cmd.Execute()

                ' The grid is updated with the same values so its displayed cells match the object
                ' just changed.
                _xCTypePropGrid.SetPropertyValue("HatchPattern", fPatterns.SelectedHatch.Name)
                _xCTypePropGrid.SetPropertyValue("HatchScale", fPatterns.SelectedHatch.DefaultScale)

                UpdateListItem(_cType)

            End If
        End Using
    End Sub
#End Region

#Region "Form Event Handlers"
    Private Sub ButtonOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    ''' <summary>
    ''' Reverts every recorded change on the copies; the caller's objects were never touched here.
    ''' </summary>
    Private Sub ButtonCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        _undoControler.UndoAll()
    End Sub

    ''' <summary>
    ''' Double-clicking a row accepts the dialog with whatever type is current.
    ''' </summary>
    Private Sub listCTypes_DoubleClick(sender As Object, e As EventArgs) Handles listCTypes.DoubleClick
        Me.DialogResult = Windows.Forms.DialogResult.OK

    End Sub

    Private Sub listCTypes_ItemSelectionChanged(sender As Object, e As ListViewItemSelectionChangedEventArgs) Handles listCTypes.ItemSelectionChanged
        ' Only a row becoming selected changes the current type; deselection events are ignored,
        ' so the grid keeps its object.
        If e.IsSelected And Not e.Item Is Nothing Then CurrentConstructionType = e.Item.Tag
    End Sub

    Private Sub cmnuMyTree_Click(sender As Object, e As EventArgs) Handles cmnuAdd.Click, cmnuRemove.Click
        ' Select Case True runs the first branch whose condition holds, here choosing by which
        ' menu item raised the event.
        Select Case True
            Case sender Is Me.cmnuAdd
                AddNewCType()
            Case sender Is cmnuRemove
                RemoveCType()
        End Select
    End Sub

    Private Sub cmnuMyTree_Opening(sender As Object, e As CancelEventArgs) Handles cmnuMyTree.Opening
        ' Remove is offered in the context menu only while a row is selected.
        cmnuRemove.Visible = listCTypes.SelectedItems.Count > 0
    End Sub

    Private Sub ButtonAdd_Click(sender As Object, e As EventArgs) Handles ButtonAdd.Click
        AddNewCType()
    End Sub

    Private Sub ButtonDelete_Click(sender As Object, e As EventArgs) Handles ButtonDelete.Click
        RemoveCType()
    End Sub
#End Region


End Class
End Namespace
