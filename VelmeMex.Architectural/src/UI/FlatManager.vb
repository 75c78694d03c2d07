' Manages a building's flats: adding, removing and renaming them as undoable commands, and
' building the ribbon combo box that selects the active flat. Each edit is wrapped in an
' Undo.Command and raised through UndoableCommand, and its undo callback also refreshes the combo.
' UpdateVisualisedToolset carries the "updateflats" request that the combo refresh depends on.
' Subclasses supply CreateFlat, which AddFlat calls with a generated code, name and placeholder
' owner.
Imports VelmeMex.Localization
Imports VelmeMex.Applications
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.WindowsForms.Toolsets

Namespace UI
Public MustInherit Class FlatManager

    ''' <summary>
    ''' Taken from the project once in the constructor. It is not re-read if the project's building
    ''' changes later.
    ''' </summary>
    Public ReadOnly Property Building As Building
    Protected _project As IProjectWithBuilding

    Public MustOverride Function CreateFlat(code As String, name As String, owner As String) As Flat
    Public Event UndoableCommand(c As Undo.Command)
    Public Event UpdateVisualisedToolset(ToolElement As Object, DeleteExisting As Boolean)

    ''' <summary>
    ''' Bilingual strings resolved with the application language at the moment the manager is
    ''' created.
    ''' </summary>
    Dim strings As New LocalizedStringsGrEn(Application.Current.Language)

    Sub New(Project As IProjectWithBuilding)
        _project = Project
        _Building = Project.Building
    End Sub

    Public Function AddFlat() As Flat

        ' The new flat's number sets both its code and its display name, so the two always share
        ' the same number.
        Dim n As Integer = GetNewFlatNumer()
        Dim code As String = String.Format("{0}{1}", SimpleLocalization.L("F", "Δ"), n)
        Dim name As String = String.Format("{0} {1}", SimpleLocalization.L("Flat", "Διαμέρισμα"), n)
        Dim flat As Flat = CreateFlat(code, name, SimpleLocalization.L("Owner name", "Όνομα ιδιοκτήτη"))

        Dim changes As New List(Of Undo.UndoableChange)
        changes.Add(Undo.UndoableChange.AddToList(flat, Building.Flats))
        changes.Add(New Undo.UndoableChange(Building, "ActiveFlat", flat,
                            Building.ActiveFlat))
        ' The callback refreshes the combo when the command is replayed through undo or redo. The
        ' command is not executed here; it is only passed to UndoableCommand subscribers.
        Dim com As New Undo.Command(changes,
            strings.AddGet("Add flat", "Προσθήκη του διαμερίσματος") & ": " & name,
            New Action(Of Object)(Sub(o) UpdateFlatsCombo()))

        RaiseEvent UndoableCommand(com)
        UpdateFlatsCombo()

        Return flat
    End Function

    Private Function GetNewFlatNumer() As Integer

        ' Starts at Count+1 and moves up until the code is unused. Example: with flats F1 and F3,
        ' n starts at 3, F3 exists, so the result is 4.
        Dim n As Integer = Building.Flats.Count + 1
        Do While (Building.Flats.Any(Function(f) f.Code =
                            String.Format("{0}{1}",
                                          SimpleLocalization.L("F", "Δ"), n)))
            n += 1
        Loop

        Return n
    End Function


    Public Sub RemoveFlat(flat As Flat)
        ' A building must keep at least one flat. With a single flat the call does nothing.
        If (Building.Flats.Count > 1) Then
            Dim parts =
                Building.Elements.OfType(Of IBelongsToFlat).
                Where(Function(e) e.Flat IsNot Nothing AndAlso
                           e.Flat = flat).ToList()
            Dim changes As New List(Of Undo.UndoableChange)
            Dim res As MsgBoxResult
            If (parts.Any()) Then
                ' Defaults to Yes so that unit tests, which skip the dialog, go ahead with the
                ' removal.
                res = MsgBoxResult.Yes
                Dim msg = $"{parts.Count} elements are assigned to flat {flat.Name}. " +
                    $"If the flats gets deleted then flat will be set to nothing for " +
                    $"all these items. Continue?"
                If (Application.Current.IsInGreekLanguage) Then
                    msg = $"{parts.Count} στοιχεία έχουν συνδεθεί με το διαμέρισμα {flat.Name}. " +
                    $"Αν το διαμέρισμα διαγραφεί τότε το διαμέρισμα στα στοιχεία αυτά θα τεθεί " +
                    $"κενό. Να συνεχίσω;"
                End If

                If (Not TSystem.UnitTestsUtil.InUnitTests) Then res = MsgBox(msg, vbYesNo + vbCritical)
                If (res <> MsgBoxResult.Yes) Then
                    Return
                End If
                ' Each assigned element's Flat is cleared inside the same command, so undoing the
                ' removal also restores the assignments.
                changes.AddRange(parts.Select(Function(e) New Undo.UndoableChange(
                                              e, "Flat", Nothing, e.Flat)))
            End If

            changes.Add(Undo.UndoableChange.RemoveFromList(flat, Building.Flats))
            ' The next active flat is computed while the flat is still in the list, before any
            ' change has run.
            changes.Add(New Undo.UndoableChange(Building, "ActiveFlat",
                            TSystem.Collections.Utils.ToBeSelectedAfterRemoval(
                                    Building.Flats, flat), Building.ActiveFlat))
            Dim com As New Undo.Command(changes,
                    strings.AddGet("Delete flat", "Διαγραφή διαμερίσματος") & ": " & flat.Name,
                    Sub(o) UpdateFlatsCombo())

            RaiseEvent UndoableCommand(com)
            UpdateFlatsCombo()
        End If

    End Sub

    Public Sub RenameFlat(flat As Flat)
        If (flat IsNot Nothing) Then
            Dim newname = InputBox(strings.AddGet("Flat name", "Διαμέρισμα"),
                                   strings.AddGet("Rename flat", "Μετονομασία διαμερίσματος"), flat.Name)
            ' InputBox returns an empty string when cancelled. Both a cancel and a blank name
            ' leave the flat unchanged.
            If (newname.Trim() = "") Then Return

            ' The description is built before Execute, so it records the old name followed by the
            ' new one.
            Dim com As New Undo.Command(New Undo.UndoableChange(flat, "Name", newname, flat.Name),
                strings.Get("Rename flat") & ": " & flat.Name & " -> " & newname,
                Sub(o) UpdateFlatsCombo())

            com.Execute()
            ' The flat list is re-sorted by name after the rename. This throws
            ' InvalidCastException if Flats is not an ExtendedList(Of Flat).
            CType(Building.Flats, TSystem.ComponentModel.ExtendedList(Of Flat)).Sort("Name")
            RaiseEvent UndoableCommand(com)
            UpdateFlatsCombo()
        End If
    End Sub

    Public Sub UpdateFlatsCombo()
        RaiseEvent UpdateVisualisedToolset("updateflats", False)
    End Sub

    Public Function GetFlatsGroup() As RibbonGroup
        Dim g As New RibbonGroup("GroupFlat", strings.AddGet("Flat", "Διαμέρισμα"))
        ' Bound to Building.ActiveFlat, so choosing an item sets the active flat. Each item holds
        ' the Flat object and shows its Name.
        Dim cb As New Combobox("ComboFlats", Combobox.ComboboxStyle.DropDownList, 100) With {
            .BindingObjectName = "Building", .BindingProperty = "ActiveFlat"}
        cb.Items.AddRange(Building.Flats.Select(Function(f) New ComboboxItem(f, f.Name)))
        cb.Value = Building.ActiveFlat
        g.AddTool(cb)
        Return g
    End Function
End Class
End Namespace
