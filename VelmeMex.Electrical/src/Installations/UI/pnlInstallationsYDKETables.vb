' Shows a project's YDKE personnel and materials in two grids bound directly to the project's
' lists, and handles the panel's string-named actions on them. Any change to those lists made here
' is wrapped in an undoable Command and raised through DataChanged rather than applied on the
' spot; grid edits reported by the XGrid wrappers are forwarded the same way. Add, delete, library
' import and library export go through Action, while cut, copy and paste pass lists through the
' clipboard under the formats "YDKE_Materials" and "YDKE_Personnel". UpdateControls rebinds both
' grids after adds, deletes and visibility changes. Activating a row decodes that item's Base64
' image into the matching picture box.
Imports VelmeMex.Undo


Imports VelmeMex.WindowsForms
Imports VelmeMex.WindowsForms.XControls

Namespace Installations.UI
Public Class pnlInstallationsYDKETables
    Implements IDataChanger, VelmeMex.WindowsForms.ILocalizable, IHasHelp, IRaisesGenericEvent, IReceivesActions

    Public Event GenericEvent As IRaisesGenericEvent.GenericEventEventHandler Implements IRaisesGenericEvent.GenericEvent
    ''' <summary>
    ''' Carries the Command for a change to Personnel or Materials, together with the object the
    ''' change came from: this panel or one of its XGrid wrappers.
    ''' </summary>
    Public Event DataChanged(ByVal cmd As Undo.Command, ByVal sender As Object) Implements IDataChanger.DataChanged

    Public ReadOnly Property HelpTopic As String = "project/parameters/inst/ydke/attached_tables" Implements IHasHelp.HelpTopic

    ''' <summary>
    ''' Built in the constructor before the grids, because both XGrid wrappers take their
    ''' translations from it.
    ''' </summary>
    Private WithEvents _Controls As XControlList

    Private _project As ElectricalProject

    Private WithEvents _xGridYDKEPersonnel As XGrid
    Private WithEvents _xGridYDKEMaterials As XGrid

    Public ReadOnly Property ResxFiles As System.Collections.Generic.List(Of String) Implements VelmeMex.WindowsForms.ILocalizable.ResxFiles
        Get
            ' Uses the same resource key, built from the control's Name, that the constructor
            ' passes to XControlList.
            Return Localization.ResourceFiles.GetResxFiles($"ElectricalInstallations\{Name}")
        End Get
    End Property

    Public Sub ProcessKeyStroke(lAlt As Boolean, lCtrl As Boolean, lShift As Boolean, KeyCode As System.Windows.Forms.Keys) Implements IReceivesActions.ProcessKeyStroke

    End Sub

    ''' <summary>
    ''' The order matters. InitializeComponent must create the grids before they are wrapped,
    ''' _Controls must exist before its Translations are passed to XGrid, and both wrappers must
    ''' exist before Localize uses them. _project must be set before UpdateControls binds the grids
    ''' to its lists.
    ''' </summary>
    Sub New(ByVal Project As ElectricalProject)

        ' Αυτή η κλήση απαιτείται από το σχεδιαστή.
        InitializeComponent()

        ' Στη συνέχεια προστεθείτε οποιαδήποτε αρχικοποίηση μέθοδος.
        _project = Project

        Fonts.SetFont(Me, True)

        _Controls = New XControlList(Me, $"ElectricalInstallations\{Name}", False)

        _xGridYDKEPersonnel = New XGrid(GridYDKEPersonnel, VelmeMex.WindowsForms.Infragistics.Grids.GridMode.Default, Applications.Application.Current.Language, _Controls.Translations, Name,
                                        New String() {"SortNo", "Name", "Batmida", "License", "NoOfDays"},
                                        1)
        ' The layout routine is handed to the wrapper and also run once right away, so the current
        ' layout gets row selectors and two-line headers before any data is bound.
        _xGridYDKEPersonnel.SetInitiateGridMethod(AddressOf InitializeGridYDKEPersonnel)
        InitializeGridYDKEPersonnel(GridYDKEPersonnel.DisplayLayout)

        _xGridYDKEMaterials = New XGrid(GridYDKEMaterials, VelmeMex.WindowsForms.Infragistics.Grids.GridMode.Default, Applications.Application.Current.Language, _Controls.Translations, Name,
                                        New String() {"SortNo", "Name"},
                                        1)
        _xGridYDKEMaterials.SetInitiateGridMethod(AddressOf InitializeGridYDKEMaterials)
        InitializeGridYDKEMaterials(GridYDKEMaterials.DisplayLayout)


        Localize(Applications.Application.Current.Language)

        UpdateControls()
    End Sub

    Private Sub InitializeGridYDKEPersonnel(layout As Infragistics.Win.UltraWinGrid.UltraGridLayout)
        layout.Bands(0).Override.RowSelectors = Infragistics.Win.DefaultableBoolean.True

        layout.Bands(0).ColHeaderLines = 2
    End Sub

    Private Sub InitializeGridYDKEMaterials(layout As Infragistics.Win.UltraWinGrid.UltraGridLayout)
        layout.Bands(0).Override.RowSelectors = Infragistics.Win.DefaultableBoolean.True

        layout.Bands(0).ColHeaderLines = 2

        ' When this first runs from the constructor, no data source is bound yet, so the column
        ' may not exist; indexing it without the check would throw.
        If layout.Bands(0).Columns.Exists("Name") Then
            layout.Bands(0).Columns("Name").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Left
        End If

    End Sub

    Public Sub Localize(ByVal Language As String) Implements VelmeMex.WindowsForms.ILocalizable.Localize
        _xGridYDKEMaterials.Localize(Applications.Application.Current.Language, True)
        _xGridYDKEPersonnel.Localize(Applications.Application.Current.Language, True)

    End Sub

    ''' <summary>
    ''' Rebinding whenever the panel is shown or hidden lets the grids pick up list changes made
    ''' while it was not visible.
    ''' </summary>
    Private Sub me_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        UpdateControls()

    End Sub

    ''' <summary>
    ''' The command name is matched case-insensitively. Names with no Case fall through and still
    ''' return True. False is returned only when a library dialog is confirmed with nothing
    ''' selected; a cancelled dialog also returns True.
    ''' </summary>
    Public Function Action(cmd As String, Optional arg As Object = Nothing) As Boolean Implements IReceivesActions.Action

        Select Case cmd.ToLowerInvariant
            Case "addmaterial"
                Dim newYDKEMaterial As New YDKE_Material
                ' SortNo comes from the list count, not from the existing SortNo values: with 3
                ' materials the new one gets 4.
                newYDKEMaterial.SortNo = _project.YDKE.Materials.Count + 1
                ' The new item is not added here. It reaches the list only through the Command
                ' raised below, and the Greek text is that command's label.
                Dim cmdYDKEMaterial = New Command(UndoableChange.AddToList(newYDKEMaterial, _project.YDKE.Materials, Nothing), "Προσθήκη υλικού", Nothing, Nothing)
                RaiseEvent DataChanged(cmdYDKEMaterial, Me)
                UpdateControls()

            Case "deletematerial"
                Dim changes As New List(Of UndoableChange)
                ' Each change removes the row's bound object from the project list. With no rows
                ' selected, a Command with no changes is still raised.
                For Each row As Infragistics.Win.UltraWinGrid.UltraGridRow In GridYDKEMaterials.Selected.Rows
                    changes.Add(UndoableChange.RemoveFromList(row.ListObject, _project.YDKE.Materials, Nothing))
                Next
                Dim cmd1 = New Command(changes, "Διαγραφή υλικών", Nothing, Nothing)
                RaiseEvent DataChanged(cmd1, Me)
                UpdateControls()

            Case "selectallmaterials"
                Dim Rowsenumera = GridYDKEMaterials.Rows.GetEnumerator
                While Rowsenumera.MoveNext = True
                    Dim rowkk As Infragistics.Win.UltraWinGrid.UltraGridRow = Rowsenumera.Current
                    rowkk.Selected = True
                End While

            Case "addfrommaterialslibrary"
                ' The Using block disposes the dialog after its selection has been read.
                Using frm As New frmSelectYDKEMaterials(Applications.Application.Current.Language)
                    If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
                        Dim changes As New List(Of UndoableChange)
                        ' The counter starts at the current count and is increased before each
                        ' assignment: with 5 materials and 2 selected, the new ones get 6 and 7.
                        Dim intSortno = _project.YDKE.Materials.Count
                        For Each YDKEMat As YDKE_Material In frm.SelectedMaterials
                            ' Each selected material is replaced by the result of CopyUtil.GetCopy
                            ' before it is renumbered and added.
                            YDKEMat = Reflection.CopyUtil.GetCopy(YDKEMat)
                            intSortno += 1
                            YDKEMat.SortNo = intSortno
                            changes.Add(UndoableChange.AddToList(YDKEMat, _project.YDKE.Materials, Nothing))
                        Next
                        ' If nothing was selected, no Command is raised and the grids are not
                        ' rebound.
                        If changes.Count = 0 Then Return False
                        Dim cmd2 = New Command(changes, "Προσθήκη υλικών", Nothing, Nothing)
                        RaiseEvent DataChanged(cmd2, Me)
                        UpdateControls()
                    End If
                End Using

            Case "exporttomaterialslibrary"
                Dim YDKEMaterialsLibrary As New Libraries.YDKEMaterials
                Dim iYDKEMaterialsAdded = 0
                Dim iYDKEMaterialsAlreadyExist = 0
                ' Every project material is compared against the whole library with a nested scan.
                For Each YDKEMaterialTemp As YDKE_Material In _project.YDKE.Materials
                    Dim lAlreadyInLibrary As Boolean = False
                    For Each YDKEMaterialLibrary In YDKEMaterialsLibrary.Materials
                        ' Matching uses the materials' = operator, which compares Name.
                        If YDKEMaterialLibrary = YDKEMaterialTemp Then lAlreadyInLibrary = True : Exit For
                    Next
                    If lAlreadyInLibrary Then
                        iYDKEMaterialsAlreadyExist += 1
                    Else
                        iYDKEMaterialsAdded += 1
                        ' Added copies join the collection that later iterations scan. If the
                        ' project holds two equal materials, the first is added and the second is
                        ' counted as already existing.
                        YDKEMaterialsLibrary.Materials.Add(Reflection.CopyUtil.GetCopy(YDKEMaterialTemp))
                    End If
                Next
                YDKEMaterialsLibrary.Save()
                ' The multi-line interpolated string keeps the leading spaces of its continuation
                ' lines in the message text.
                MessageBox.Show($"Βιβλιοθήκη υλικών για ΥΔΚΕ 
                                    - Προστέθηκαν {iYDKEMaterialsAdded} γραμμές. 
                                    - Δεν προστέθηκαν (διότι υπήρχαν) : {iYDKEMaterialsAlreadyExist} γραμμές.",
                                "Εξαγωγή από λογιστικό φύλλο στη βιβλιοθήκη", MessageBoxButtons.OK, MessageBoxIcon.Information)

            Case "cutmaterials"
                ClipBoardCopyMaterials(True)

            Case "copymaterials"
                ClipBoardCopyMaterials(False)

            Case "pastematerials"
                ClipBoardPasteMaterials()

            Case "addpersonnel"
                Dim newYDKEEmployee As New YDKE_Employee
                ' Numbered the same way as a new material: count + 1.
                newYDKEEmployee.SortNo = _project.YDKE.Personnel.Count + 1
                Dim cmd2 = New Command(UndoableChange.AddToList(newYDKEEmployee, _project.YDKE.Personnel, Nothing), "Προσθήκη προσωπικού", Nothing, Nothing)
                RaiseEvent DataChanged(cmd2, Me)
                UpdateControls()

            Case "deletepersonnel"
                Dim changes As New List(Of UndoableChange)
                For Each row As Infragistics.Win.UltraWinGrid.UltraGridRow In GridYDKEPersonnel.Selected.Rows
                    changes.Add(UndoableChange.RemoveFromList(row.ListObject, _project.YDKE.Personnel, Nothing))
                Next
                Dim cmd1 = New Command(changes, "Διαγραφή προσωπικού", Nothing, Nothing)
                RaiseEvent DataChanged(cmd1, Me)
                UpdateControls()

            Case "selectallpersonnel"
                Dim Rowsenumera = GridYDKEPersonnel.Rows.GetEnumerator
                While Rowsenumera.MoveNext = True
                    Dim rowkk As Infragistics.Win.UltraWinGrid.UltraGridRow = Rowsenumera.Current
                    rowkk.Selected = True
                End While

            Case "addfrompersonnellibrary"
                Using frm As New Electrical.UI.frmSelectYDKEPersonnel(Applications.Application.Current.Language)
                    If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
                        Dim changes As New List(Of UndoableChange)
                        ' Numbering matches the materials import: with 2 people and 3 selected,
                        ' the new ones get 3, 4 and 5.
                        Dim intSortno = _project.YDKE.Personnel.Count
                        For Each PersonLibrary As YDKE_Employee In frm.SelectedPersonnel
                            PersonLibrary = Reflection.CopyUtil.GetCopy(PersonLibrary)
                            intSortno += 1
                            PersonLibrary.SortNo = intSortno
                            changes.Add(UndoableChange.AddToList(PersonLibrary, _project.YDKE.Personnel, Nothing))
                        Next
                        If changes.Count = 0 Then Return False
                        Dim cmd2 = New Command(changes, "Προσθήκη προσωπικού", Nothing, Nothing)
                        RaiseEvent DataChanged(cmd2, Me)
                        UpdateControls()
                    End If
                End Using

            Case "exporttopersonnellibrary"
                Dim YDKEPersonnelLibrary As New Libraries.YDKEPersonnel
                Dim iYDKEPersonnelAdded = 0
                Dim iYDKEPersonnelAlreadyExist = 0
                For Each YDKEPersonTemp As YDKE_Employee In _project.YDKE.Personnel
                    Dim lAlreadyInLibrary As Boolean = False
                    ' Like the materials export, this matches with the = operator (Name, Batmida and
                    ' License) and saves even when nothing was added.
                    For Each YDKEPersonLibrary In YDKEPersonnelLibrary.Personnel
                        If YDKEPersonLibrary = YDKEPersonTemp Then lAlreadyInLibrary = True : Exit For
                    Next
                    If lAlreadyInLibrary Then
                        iYDKEPersonnelAlreadyExist += 1
                    Else
                        ' As with materials, a person added earlier in this loop can match a later
                        ' duplicate from the project list.
                        iYDKEPersonnelAdded += 1
                        YDKEPersonnelLibrary.Personnel.Add(Reflection.CopyUtil.GetCopy(YDKEPersonTemp))
                    End If
                Next
                YDKEPersonnelLibrary.Save()
                MessageBox.Show($"Βιβλιοθήκη Προσωπικού για ΥΔΚΕ  
                                   - Προστέθηκαν {iYDKEPersonnelAdded} γραμμές. 
                                   - Δεν προστέθηκαν (διότι υπήρχαν) : {iYDKEPersonnelAlreadyExist} γραμμές.",
                                "Εξαγωγή από λογιστικό φύλλο στη βιβλιοθήκη", MessageBoxButtons.OK, MessageBoxIcon.Information)

            Case "cutpersonnel"
                ClipBoardCopyPersonnel(True)

            Case "copypersonnel"
                ClipBoardCopyPersonnel(False)

            Case "pastepersonnel"
                ClipBoardPastePersonnel()

        End Select
        Return True
    End Function

    ''' <summary>
    ''' The selected rows' bound objects go to the clipboard first. Only then, for a cut, is a
    ''' removal Command built for those same object references. With no selection, an empty list is
    ''' sent, and a cut raises a Command with no changes.
    ''' </summary>
    Private Sub ClipBoardCopyMaterials(lCut As Boolean)
        Dim lYDKE_Materials As New List(Of YDKE_Material)
        For Each row As Infragistics.Win.UltraWinGrid.UltraGridRow In GridYDKEMaterials.Selected.Rows
            lYDKE_Materials.Add(CType(row.ListObject, YDKE_Material))
        Next
        ' The format name must match the one checked by CanPasteMaterials and read back by
        ' ClipBoardPasteMaterials.
        _ClipboardSerializer.SendToClipboard(Of YDKE_Material)("YDKE_Materials", lYDKE_Materials)

        If lCut Then
            Dim changes As New List(Of UndoableChange)
            For Each YDKEMat As YDKE_Material In lYDKE_Materials
                changes.Add(UndoableChange.RemoveFromList(YDKEMat, _project.YDKE.Materials, Nothing))
            Next
            Dim cmd1 = New Command(changes, "Αποκοπή υλικών", Nothing, Nothing)
            RaiseEvent DataChanged(cmd1, Me)
        End If
    End Sub

    ''' <summary>
    ''' Paste is driven only by this format name, so data copied from the personnel grid cannot be
    ''' pasted as materials.
    ''' </summary>
    Private Function CanPasteMaterials() As Boolean
        Return VelmeMex.WindowsForms.Util.ClipboardContainsData("YDKE_Materials")
    End Function

    ''' <summary>
    ''' Pasted items are numbered after the existing ones, overwriting the SortNo they were copied
    ''' with: with 4 materials and 3 pasted, they get 5, 6 and 7.
    ''' </summary>
    Private Sub ClipBoardPasteMaterials()
        If Not CanPasteMaterials() Then Exit Sub
        Dim lYDKE_Materials As IList(Of YDKE_Material) = _ClipboardSerializer.GetListFromClipboard(Of YDKE_Material)("YDKE_Materials")
        Dim changes As New List(Of UndoableChange)
        Dim intSortno = _project.YDKE.Materials.Count
        For Each YDKEMat As YDKE_Material In lYDKE_Materials
            intSortno += 1
            YDKEMat.SortNo = intSortno
            changes.Add(UndoableChange.AddToList(YDKEMat, _project.YDKE.Materials, Nothing))
        Next

        Dim cmd1 = New Command(changes, "Επικόλληση υλικών", Nothing, Nothing)
        RaiseEvent DataChanged(cmd1, Me)
    End Sub

    ''' <summary>
    ''' Mirrors the materials copy, using the "YDKE_Personnel" clipboard format and the personnel
    ''' list.
    ''' </summary>
    Private Sub ClipBoardCopyPersonnel(lCut As Boolean)
        Dim lYDKE_Personnel As New List(Of YDKE_Employee)
        For Each row As Infragistics.Win.UltraWinGrid.UltraGridRow In GridYDKEPersonnel.Selected.Rows
            lYDKE_Personnel.Add(CType(row.ListObject, YDKE_Employee))
        Next
        _ClipboardSerializer.SendToClipboard(Of YDKE_Employee)("YDKE_Personnel", lYDKE_Personnel)

        If lCut Then
            Dim changes As New List(Of UndoableChange)
            For Each YDKEPers As YDKE_Employee In lYDKE_Personnel
                changes.Add(UndoableChange.RemoveFromList(YDKEPers, _project.YDKE.Personnel, Nothing))
            Next
            Dim cmd1 = New Command(changes, "Αποκοπή προσωπικού", Nothing, Nothing)
            RaiseEvent DataChanged(cmd1, Me)
        End If
    End Sub

    Private Function CanPastePersonnel() As Boolean
        Return VelmeMex.WindowsForms.Util.ClipboardContainsData("YDKE_Personnel")
    End Function

    ''' <summary>
    ''' Renumbers pasted people after the current count, in the same way as the materials paste.
    ''' </summary>
    Private Sub ClipBoardPastePersonnel()
        If Not CanPastePersonnel() Then Exit Sub
        Dim lYDKE_Personnel As IList(Of YDKE_Employee) = _ClipboardSerializer.GetListFromClipboard(Of YDKE_Employee)("YDKE_Personnel")
        Dim changes As New List(Of UndoableChange)
        Dim intSortno = _project.YDKE.Personnel.Count
        For Each YDKEPers As YDKE_Employee In lYDKE_Personnel
            intSortno += 1
            YDKEPers.SortNo = intSortno
            changes.Add(UndoableChange.AddToList(YDKEPers, _project.YDKE.Personnel, Nothing))
        Next

        Dim cmd1 = New Command(changes, "Επικόλληση προσωπικού", Nothing, Nothing)
        RaiseEvent DataChanged(cmd1, Me)
    End Sub

    Private Sub UpdateUnboundControls()

    End Sub

    ''' <summary>
    ''' Binds each wrapper to the live project list itself, so the grids show whatever the lists
    ''' hold when this runs. Requires _project to be set.
    ''' </summary>
    Sub UpdateControls()
        _xGridYDKEPersonnel.Datasource = _project.YDKE.Personnel
        _xGridYDKEMaterials.Datasource = _project.YDKE.Materials
    End Sub

    ''' <summary>
    ''' An empty Image string clears the picture. VB's = treats Nothing as equal to "", so a null
    ''' string clears it too.
    ''' </summary>
    Private Sub ShowImage(Material As YDKE_Material)

        Dim myString As String = Material.Image
        If myString = "" Then
            PictureBoxMaterials.Image = Nothing
        Else
            Dim myBinary = Convert.FromBase64String(myString)
            ' The MemoryStream is left open because an Image created by Image.FromStream reads
            ' from its stream for as long as the image is in use.
            Dim myStream = New System.IO.MemoryStream(myBinary)
            Dim oldImage = PictureBoxMaterials.Image
            PictureBoxMaterials.Image = Image.FromStream(myStream)
            ' The previous image is disposed only after the new one is assigned, so the picture
            ' box never holds a disposed image.
            If oldImage IsNot Nothing Then oldImage.Dispose()
        End If

    End Sub

    ''' <summary>
    ''' Same decoding as the material overload, drawn into the personnel picture box.
    ''' </summary>
    Private Sub ShowImage(YDKEEmployee As YDKE_Employee)

        Dim myString As String = YDKEEmployee.Image
        If myString = "" Then
            PictureBoxPersonnel.Image = Nothing
        Else
            Dim myBinary = Convert.FromBase64String(myString)
            Dim myStream = New System.IO.MemoryStream(myBinary)
            Dim oldImage = PictureBoxPersonnel.Image
            PictureBoxPersonnel.Image = Image.FromStream(myStream)
            If oldImage IsNot Nothing Then oldImage.Dispose()
        End If

    End Sub

    ''' <summary>
    ''' Edits made in the grids themselves are forwarded with the XGrid as sender, not this panel.
    ''' </summary>
    Private Sub xGridDetails_ChangedData(ByVal sender As XControl, ByVal cmd As Undo.Command) Handles _xGridYDKEPersonnel.ChangedData, _xGridYDKEMaterials.ChangedData
        RaiseEvent DataChanged(cmd, sender)
    End Sub

    Private Sub GridYDKEPersonnel_AfterRowInsert(sender As Object, e As Infragistics.Win.UltraWinGrid.InitializeTemplateAddRowEventArgs) Handles GridYDKEPersonnel.InitializeTemplateAddRow
        ' Pre-fills the grid's add row with the next SortNo, derived from the list count as Action
        ' does.
        e.TemplateAddRow.Cells("SortNo").Value = _project.YDKE.Personnel.Count + 1
    End Sub

    Private Sub GridYDKEMaterials_AfterRowActivate(sender As Object, e As EventArgs) Handles GridYDKEMaterials.AfterRowActivate
        ' Selecting the activated row puts it in Selected.Rows, which delete, cut and copy read
        ' from.
        GridYDKEMaterials.ActiveRow.Selected = True
        ShowImage(CType(GridYDKEMaterials.ActiveRow.ListObject, YDKE_Material))
    End Sub

    Private Sub GridYDKEMaterials_AfterRowInsert(sender As Object, e As Infragistics.Win.UltraWinGrid.InitializeTemplateAddRowEventArgs) Handles GridYDKEMaterials.InitializeTemplateAddRow
        e.TemplateAddRow.Cells("SortNo").Value = _project.YDKE.Materials.Count + 1
    End Sub

    Private Sub GridYDKEPersonnel_AfterRowActivate(sender As Object, e As EventArgs) Handles GridYDKEPersonnel.AfterRowActivate
        GridYDKEPersonnel.ActiveRow.Selected = True
        ShowImage(CType(GridYDKEPersonnel.ActiveRow.ListObject, YDKE_Employee))
    End Sub
    ''' <summary>
    ''' Instance field initializers run before the constructor body, so this serializer is ready for
    ''' any action. Both clipboard pairs share it.
    ''' </summary>
    Private ReadOnly _ClipboardSerializer As New Serialization.WindowsForms.ClipboardSerializer

End Class
End Namespace
