' Fills the cable grid of the IEC 60364 cable-selection form and handles the buttons that edit the
' cable's grouping. GridCablesSetDatasource lists the cables of the selected cable type, filtered
' by pole count and neutral/protective-conductor rules. GroupingChanged reruns it when a relevant
' grouping property changes. The button handlers open a dialog and, on OK, record the change
' through _UndoController. They then recalculate ActiveCable and call UpdateControls so the form
' shows the new results.
Imports VelmeMex
Imports VelmeMex.Applications
Imports VelmeMex.Electrical.Elements
Imports VelmeMex.Electrical.Libraries
Imports VelmeMex.Localization
Imports VelmeMex.Tests
Imports VelmeMex.Units
Imports VelmeMex.Undo
Imports VelmeMex.WindowsForms
Imports VelmeMex.TSystem.ComponentModel

Namespace UI
Partial Public Class frmIEC60364SelectCable
    Inherits System.Windows.Forms.Form


#Region "Fields and Properties"

#End Region

#Region "Grid Cable Type"

    Private Sub GridCablesSetDatasource()

        ' The four-pole filter follows the cable's reduced-neutral flag and whether PE runs as a
        ' separate conductor. It is widened to All for four-pole cables when every cable of the
        ' grouping's type has a yellow-green conductor.
        _FourPolesFilter = Libraries.Cable.GetFourPolesCablesFilter(ActiveCable.ReducedNeutralFlag, Not _Grouping.PESeparateConductorCheck)
        If (_Grouping.CablePoles = 4) AndAlso (_Grouping.CableType.HasAllCablesYellowGreenConductor(_Grouping.CablePoles)) Then _FourPolesFilter = Libraries.Cable.FourPolesCablesFilter.All

        ' This assumes CbCableTypes has a selection; the XComboItem wraps the CableType.
        Dim selectedType As CableType = CType(CbCableTypes.SelectedItem, WindowsForms.XComboItem).Item
        Dim CableList = selectedType.GetCables(_Grouping.CablePoles, _FourPolesFilter, _ThreePolesFilter)


        ' Four-pole fallback. A reduced-neutral filter is first relaxed to its non-reduced twin,
        ' keeping the protective-conductor choice, and the three-pole filter becomes All. For
        ' example, ReducedNeutralConductorWithProtectiveConductor becomes
        ' NonReducedNeutralConductorWithProtectiveConductor. The field keeps that relaxed value.
        If (_Grouping.CablePoles = 4) AndAlso (CableList.Count = 0) Then
            Select Case _FourPolesFilter
                Case VelmeMex.Electrical.Libraries.Cable.FourPolesCablesFilter.ReducedNeutralConductorWithoutProtectiveConductor
                    _FourPolesFilter = Electrical.Libraries.Cable.FourPolesCablesFilter.NonReducedNeutralConductorWithoutProtectiveConductor
                    CableList = selectedType.GetCables(_Grouping.CablePoles, _FourPolesFilter, VelmeMex.Electrical.Libraries.Cable.ThreePolesCablesFilter.All)
                Case VelmeMex.Electrical.Libraries.Cable.FourPolesCablesFilter.ReducedNeutralConductorWithProtectiveConductor
                    _FourPolesFilter = Electrical.Libraries.Cable.FourPolesCablesFilter.NonReducedNeutralConductorWithProtectiveConductor
                    CableList = selectedType.GetCables(_Grouping.CablePoles, _FourPolesFilter, VelmeMex.Electrical.Libraries.Cable.ThreePolesCablesFilter.All)
            End Select
            ' If the list is still empty, every filter is dropped, but _FourPolesFilter is not
            ' changed to match.
            If CableList.Count = 0 Then
                CableList = selectedType.GetCables(_Grouping.CablePoles, VelmeMex.Electrical.Libraries.Cable.FourPolesCablesFilter.All, VelmeMex.Electrical.Libraries.Cable.ThreePolesCablesFilter.All)
            End If
        End If

        ' _lRowActivateByCode stays True only while the datasource is swapped, marking row changes
        ' made here as programmatic.
        _lRowActivateByCode = True
        _xGridCables.Datasource = Nothing ' Παίρνει λίγο χρόνο το refresh...
        _xGridCables.Datasource = CableList
        ' The grid is flagged so its visual update can be done later.
        _lGridMustByVisuallyUpadated = True

        _lRowActivateByCode = False
    End Sub
#End Region

#Region "Grouping"
    Private Sub GroupingChanged(Groupind As Object, PropertyName As String) Handles _Grouping.GroupingChanged
        ' Names are compared in lower case, so only their spelling counts; other property changes
        ' leave the grid as it is.
        Select Case PropertyName.ToLowerInvariant
            Case "cabletype", "cablepoles", "peseparateconductorcheck",
                    "installationmethod", "singlecoreflatmethod_g", "airsinglecorecablearrangment", "installationmethoditemno"
                GridCablesSetDatasource()
        End Select
    End Sub
#End Region

    Private Sub BtnSelectInstallationMethod_Click(sender As Object, e As EventArgs) Handles btnSelectInstallationMethod.Click
        Dim StList As New List(Of WindowsForms.frmSelectFromList.ListItem)
        Dim st As WindowsForms.frmSelectFromList.ListItem = Nothing
        ' Each permitted item number becomes a list entry whose ID and key are the number as text.
        ' st ends as the entry matching the current InstallationMethodItemNo, else the first
        ' entry. If no numbers are permitted, st stays Nothing.
        For Each im In _Grouping.PermitedInstallationMethodItemNos
            Dim cableGrouping As GroupingIEC60364 = CType(ActiveCable.Grouping, GroupingIEC60364)
            StList.Add(New WindowsForms.frmSelectFromList.ListItem(im.ToString,
                            im.ToString,
                            GroupingIEC60364.GetInstallationMethodItemNoName(im, ActiveCable.Grouping.CablePoles, cableGrouping.VoidHeight),
                            "icon here",
                            GroupingIEC60364.GetImageForInstallationMethodItemNo(im)))
            If _Grouping.InstallationMethodItemNo = im Then st = StList(StList.Count - 1)
            If (st Is Nothing) Then
                st = StList(StList.Count - 1)
            End If
        Next

        Dim fSel As New WindowsForms.frmSelectFromList(String.Format("{0} 60364-5-52, {1}, {2}",
                                                                     SimpleLocalization.L("IEC", "ΕΛΟΤ"),
                                                                     ActiveCable.Grouping.ReferenceMethod,
                                                                     SimpleLocalization.L("Select Method No", "Επέλεξε αριθμό μεθόδου")),
                                                       StList, False, "")
        fSel.SetSelected({st})
        If fSel.ShowDialog = Windows.Forms.DialogResult.OK Then
            If fSel.SelectedItems.Count > 0 Then
                ' The ID string is turned back into the item number. The change holds the new and
                ' old values so undo can restore it, and AddExecute applies it before the cable is
                ' recalculated.
                Dim N As Integer = CInt(fSel.SelectedItems(0).ID)
                Dim Cmd As New Undo.Command(New Undo.UndoableChange(_Grouping, "InstallationMethodItemNo", N, _Grouping.InstallationMethodItemNo))
                _UndoController.AddExecute(Cmd)
                ActiveCable.CalculateCable(True)
                UpdateControls()
            End If
        End If
        fSel.Dispose()
    End Sub

    Private Sub BtnSelectPE_Click(sender As Object, e As EventArgs) Handles BtnSelectPE.Click

        Dim frm As New frmBS7671SelectProtectiveEarthingConductor(ActiveCable)
        If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' The dialog's changes are recorded with Add, unlike the other handlers, which use
            ' AddExecute.
            _UndoController.Add(New Command(frm.GetChanges))
            ActiveCable.CalculateCable(True)
            UpdateControls()
        End If
        frm.Dispose()
    End Sub

    Private Sub BtnHarmonicCurrent_Click(sender As Object, e As EventArgs) Handles BtnHarmonicCurrent.Click
        ' The dialog opens with the current third-harmonic percentage and the cable's design
        ' current Ib.
        Dim frm As New frmThirdHarmonicPercent(_Grouping.ThirdHarmonicPercent, ActiveCable.Ib, 1)
        If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
            Dim Cmd As New Undo.Command
            ' The new percentage is paired with the old one so the command can be undone.
            Cmd.Changes.Add(New Undo.UndoableChange(_Grouping, "ThirdHarmonicPercent", frm.ThirdHarmonicPercent, _Grouping.ThirdHarmonicPercent))
            _UndoController.AddExecute(Cmd)
            ActiveCable.CalculateCable(True)
            UpdateControls()
        End If
        frm.Dispose()
    End Sub


    Private Sub ButtonLib_Click(sender As Object, e As EventArgs) Handles ButtonLib.Click
        Dim VoltageType As NodeTypeID = ActiveCable.Circuit.Pinakas.NodeVoltageType
        Dim frm As New VelmeMex.Electrical.Libraries.UI.frmSelectCableType(VoltageType)
        If frm.ShowDialog = DialogResult.OK Then
            ' _lChangeByCode marks the combo refill as programmatic so handlers can tell it from
            ' user edits.
            _lChangeByCode = True
            FillComboBoxes()
            _lChangeByCode = False
            ' The new type is found by comparing GUID strings. If no item matches, the selection
            ' stays as FillComboBoxes left it. Setting SelectedItem happens after _lChangeByCode
            ' is reset, so it counts as a normal change.
            For Each itm As XComboItem In CbCableTypes.Items
                If CType(itm.Item, Libraries.CableType).guid.ToString = frm.SelectedCableType.guid.ToString Then
                    CbCableTypes.SelectedItem = itm
                    Exit For
                End If
            Next

        End If
        frm.Dispose()
    End Sub


End Class
End Namespace
