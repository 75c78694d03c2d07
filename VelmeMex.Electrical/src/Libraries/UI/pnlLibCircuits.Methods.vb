' Drives the circuit library panel. The node selected in the tree decides which grid or editor is
' shown. Circuits can be pasted into a circuit category, imported from library or database files,
' or exported to a new library file. Each edit of a circuit's material list is built as undoable
' changes in a Command, executed, announced through DataChanged, and followed by the same refresh
' of data source, materials grid, drawing, photo strip and tool states. Drawing and photos read
' the circuit's materials in order, so the order in MaterialGUIDs is the order the user sees.
Imports System.IO
Imports System.Text
Imports VelmeMex.Drawings.Utils
Imports VelmeMex.Electrical.CustomAttributes
Imports VelmeMex.Imaging
Imports VelmeMex.Localization
Imports VelmeMex.Math
Imports VelmeMex.Models
Imports VelmeMex.Reflection
Imports VelmeMex.Serialization
Imports VelmeMex.StringFunctions
Imports VelmeMex.Undo
Imports VelmeMex.WindowsForms
Imports VelmeMex.WindowsForms.Infragistics
Imports VectorDraw.Geometry
Imports VectorDraw.Serialize


Namespace Libraries.UI
Partial Public Class pnlLibCircuits
    Inherits System.Windows.Forms.UserControl

#Region "CONTROLS"
#End Region

#Region "MEMBER VARIABLES"
    ''' <summary>
    ''' Drawing mouse pointer, created once and reused by every draw.
    ''' </summary>
    Private Shared _DrawingCursor As Cursor
#End Region

#Region "PRIVATE METHODS"
    ''' <summary>
    ''' Pastes only when the selected node is a circuit category; for any other node the Select
    ''' matches nothing and no command is made. Each circuit read from the clipboard is marked as a
    ''' copy, stamped with the current time and moved into the selected category. The additions are
    ''' only recorded as undoable changes here and take effect when the command executes.
    ''' </summary>
    Private Sub ClipboardPaste()
        If MyTree.SelectedNode Is Nothing Then Return
        Dim lstChanges As New List(Of UndoableChange)
        Dim selObj As Object = MyTree.SelectedNode.Tag
        Select Case True
            Case MyTree.SelectedNode.Tag.GetType Is GetType(FeederCategory)
                For Each Feedr As Feeder In _xmlSer.GetListFromClipboard(Of Feeder)(GetType(Feeder).Name)
                    Feedr.Comments = _Controls.GetString("CopyComments") & Feedr.Code
                    Feedr.Code = "Copy of " & Feedr.Code
                    Feedr.CreateDate = System.DateTime.Now
                    ' MadeBy defaults to the library type name; for a user-defined library it is
                    ' overwritten on the next line with the Windows user name.
                    Feedr.MadeBy = ActiveLibrary.Type.ToString()
                    If ActiveLibrary.Type = VelmeMex.Libraries.LibraryType.UserDefined Then Feedr.MadeBy = System.Environment.UserName
                    Dim newCat As FeederCategory = DirectCast(MyTree.SelectedNode.Tag, FeederCategory)
                    Feedr.Category = newCat
                    lstChanges.Add(UndoableChange.AddToList(Feedr, newCat.Feeders, Nothing, "", -1))
                    ' After the loop selObj holds the last pasted circuit, so that circuit is
                    ' selected once the tree reloads.
                    selObj = Feedr
                Next
        End Select

        ' With an empty clipboard list no command is created, so nothing reaches the undo history
        ' or DataChanged.
        If lstChanges.Count > 0 Then
            'execute action
            Dim CommPaste As Command = New Command(lstChanges, _Controls.GetString("%%PasteItems%%"), AddressOf Me.LoadTreeAndSelect, MyTree.SelectedNode.Tag)
            CommPaste.Execute(False)
            RaiseEvent DataChanged(CommPaste, Me)
            LoadTreeAndSelect(selObj)
        End If
    End Sub
    ''' <summary>
    ''' Decides whether paste is offered. A Category node accepts circuit categories and a circuit
    ''' category node accepts circuits. Any exception, such as no node being selected, yields False
    ''' rather than reaching the caller.
    ''' </summary>
    Private Function HaveDataForPaste() As Boolean
        Try
            ' Select Case True takes the first case that is true. The TypeOf test also matches
            ' derived types, while the GetType comparison matches only that exact type.
            Select Case True
                Case TypeOf MyTree.SelectedNode.Tag Is VelmeMex.Models.Category
                    Return VelmeMex.WindowsForms.Util.ClipboardContainsData(GetType(FeederCategory).Name)
                Case MyTree.SelectedNode.Tag.GetType Is GetType(FeederCategory)
                    Return VelmeMex.WindowsForms.Util.ClipboardContainsData(GetType(Feeder).Name)
                Case Else
                    Return False
            End Select
        Catch ex As Exception
            Return False
        End Try
    End Function
    Private Sub UpdateControls()
        ' Editing is allowed when CanEdit is set or the active library is user-defined. With no
        ' active materials row every row-dependent button is disabled, whatever the permission.
        If GridDetails.ActiveRow Is Nothing OrElse Not (CanEdit Or ActiveLibrary.Type = VelmeMex.Libraries.LibraryType.UserDefined) Then
            Me.BtnReplace.Enabled = False
            Me.BtnDelete.Enabled = False
            Me.BtnMoveDown.Enabled = False
            Me.BtnMoveUp.Enabled = False
        Else
            ' Delete needs at least two rows, so a circuit cannot be emptied of its last material
            ' from this grid.
            Me.BtnDelete.Enabled = GridDetails.Rows.Count > 1
            Me.BtnReplace.Enabled = GridDetails.Rows.Count > 0
            ' With three rows and the active row at index 2, Move Up is enabled and Move Down is
            ' disabled, because 2 < 3 - 1 is false.
            Me.BtnMoveUp.Enabled = Not GridDetails.Rows.IndexOf(GridDetails.ActiveRow) = 0
            Me.BtnMoveDown.Enabled = GridDetails.Rows.IndexOf(GridDetails.ActiveRow) < GridDetails.Rows.Count - 1
        End If
        ' Add depends only on edit permission, since it needs no selected row.
        Me.BtnAdd.Enabled = (CanEdit Or ActiveLibrary.Type = VelmeMex.Libraries.LibraryType.UserDefined)
    End Sub
#End Region

#Region "PUBLIC METHODS"
    ''' <summary>
    ''' Accepts Nothing. In that case no circuit is drawn, but the background is still set to white
    ''' and the view redrawn.
    ''' </summary>
    Public Sub UpdateCircuitDrawing(Feeder As Feeder)
        If Not Feeder Is Nothing Then
            _Sketcher.DrawLibFeeder(Feeder)
            ' The cursor is built once and kept in the shared field. The bitmap can be disposed
            ' after GetHicon because the cursor is created from the icon handle.
            If _DrawingCursor Is Nothing Then
                Using Bmp As System.Drawing.Bitmap = VelmeMex.Imaging.Utils.GetIcon("cursors\black_arrow.png", -1).ToBitmap
                    _DrawingCursor = New Cursor(Bmp.GetHicon)
                End Using
            End If
            VD.SetCustomMousePointer(_DrawingCursor)
            VD.ActiveDocument.ShowUCSAxis = False
            ' The view is fitted to the drawing first and then scaled by 1.2 from that fit, so the
            ' framing is the same for every circuit.
            VD.ActiveDocument.ZoomExtents()
            VD.ActiveDocument.ZoomScale(1.2)
        End If
        VD.ActiveDocument.ActiveLayOut.BkColorEx = Color.White
        VD.ActiveDocument.Redraw(True)
    End Sub
    ''' <summary>
    ''' The strip is cleared before the Nothing check, so selecting no circuit leaves it empty.
    ''' Photos and tooltips are collected in parallel lists in material order.
    ''' </summary>
    Public Sub UpdateCircuitPhotos(Feeder As Feeder)
        _ImageStrip.ClearImages()
        If Feeder Is Nothing Then Return
        Dim lstPhotos As New List(Of System.Drawing.Image)
        Dim lstTooltips As New List(Of String)
        For Each mat As Material In Feeder.GetMaterials
            lstPhotos.Add(VelmeMex.Imaging.Utils.GetImage(RelativeImagePath(mat.Image)))
            lstTooltips.Add(mat.ToString)
        Next
        _ImageStrip.SetImages(lstPhotos)
        Dim i As Integer = 0
        ' Picture boxes are matched to tooltips and materials by position. This relies on the
        ' strip returning its boxes in the same order and number as the images given to SetImages.
        For Each pbox As PictureBox In _ImageStrip.GetPictureBoxes
            _ImageStrip.AddTooltip(pbox, lstTooltips(i), True, 5000, 1000, 500, True, True)
            pbox.Tag = Feeder.GetMaterials(i)
            i += 1
        Next
    End Sub
    ''' <summary>
    ''' Image names are relative to the switchgear materials folder; for example "a.png" becomes
    ''' "SwitchgearMaterials\a.png".
    ''' </summary>
    Private Function RelativeImagePath(SwitchgearImage As String) As String
        Return "SwitchgearMaterials\" & SwitchgearImage
    End Function
    ''' <summary>
    ''' Compares every pair of circuits within one category with IsSame; reference identity is
    ''' skipped so a circuit does not match itself. Both circuits of a matching pair go into the
    ''' list once. A circuit already in the list is not scanned again.
    ''' </summary>
    Private Sub RemoveDuplicatesFromCategories(FeederCategories As IList(Of FeederCategory))
        For Each cat As FeederCategory In FeederCategories
            Dim lstWithDuplicates As New List(Of Feeder)
            ' The scan walks a copy: each read of Feeders sorts the list, which ends a running enumeration of it.
            For Each feed As Feeder In cat.Feeders.ToArray
                If lstWithDuplicates.Contains(feed) Then Continue For
                For Each feed2 As Feeder In cat.Feeders
                    If feed Is feed2 Then Continue For
                    If feed.IsSame(feed2) Then
                        If Not lstWithDuplicates.Contains(feed) Then lstWithDuplicates.Add(feed)
                        If Not lstWithDuplicates.Contains(feed2) Then lstWithDuplicates.Add(feed2)
                    End If
                Next
            Next
            If lstWithDuplicates.Count > 0 Then
                Dim msg As String = _Controls.GetString("MsgCategoryDuplicates1") & cat.Name & _Controls.GetString("MsgCategoryDuplicates2") & vbCrLf
                For Each feed As Feeder In lstWithDuplicates
                    msg &= feed.Code & vbCrLf
                Next
                msg &= _Controls.GetString("MsgCategoryDuplicates3")
                ' On Yes, only the first circuit collected for the category is kept and every
                ' other listed circuit is removed. On No the category stays unchanged.
                If MessageBox.Show(msg, _Controls.GetString("MsgCategoryDuplicatesTitle"), MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = System.Windows.Forms.DialogResult.Yes Then
                    Dim isFirst As Boolean = True
                    For Each feed As Feeder In lstWithDuplicates
                        If isFirst Then
                            isFirst = False
                        Else
                            cat.Feeders.Remove(feed)
                        End If
                    Next
                End If
            End If
        Next
        ' The closing message appears after all categories are checked, also when no duplicates
        ' were found.
        MessageBox.Show(_Controls.GetString("DoublicateCheckDone"), _Controls.GetString("MsgCategoryDuplicatesTitle"), MessageBoxButtons.OK)
    End Sub
    ''' <summary>
    ''' Copies the circuits chosen from the user library into a new, empty library and writes it to
    ''' the chosen file. Nothing happens if either dialog is cancelled.
    ''' </summary>
    Private Sub ExportLibrary()
        Dim frmExpImp As New frmLibImportExportFeeders
        If frmExpImp.ShowDialog(_libUserFeeders) = DialogResult.OK Then
            Dim dlgSave As New SaveFileDialog
            dlgSave.Title = _Controls.GetString("ExportFileBrowseTitle")
            dlgSave.Filter = "LIB Files (*.lib) | *.lib"
            dlgSave.InitialDirectory = System.IO.Path.GetDirectoryName(VelmeMex.Applications.Application.Current.Folders.MyDocumentsFolder)
            dlgSave.FileName = "Feeders.lib"
            If dlgSave.ShowDialog = DialogResult.OK Then
                Dim NewLib As New Feeders
                NewLib.Filename = dlgSave.FileName
                ' The returned change list is not kept; the copies are already in NewLib when
                ' SaveAs writes it.
                GetAddFeedersToLibActions(frmExpImp.SelectedFeeders, NewLib, dlgSave.FileName, True)
                NewLib.SaveAs(dlgSave.FileName)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Returns Nothing when no existing file is chosen, the file cannot be read as a library, or
    ''' the selection dialog is cancelled, so callers must check for Nothing.
    ''' </summary>
    Private Function ImportLibrary() As List(Of UndoableChange)
        Dim FeedersFile As String = VelmeMex.Applications.WindowsForms.Dialogs.SelectFile("Library file", VelmeMex.Applications.Application.Current.Folders.MyDocumentsFolder, "TSB,MDB,LIB Files (*.tsb,*.mdb,*.lib) | *.tsb;*.mdb;*.lib", "")
        If IO.File.Exists(FeedersFile) Then
            Dim NewLib As Feeders
            ' The extension test is case-insensitive. .tsb and .mdb files go through the database
            ' reader; any other file is loaded as a user-defined library whose favourites are
            ' resolved against the manufacturer library.
            If FeedersFile.ToLowerInvariant.EndsWith(".tsb") OrElse FeedersFile.ToLowerInvariant.EndsWith(".mdb") Then
                NewLib = GetLibraryFromMDB(FeedersFile)
            Else
                NewLib = New Feeders(VelmeMex.Libraries.LibraryType.UserDefined, FeedersFile)
                NewLib.ResolveFavorites(Me._libVelmeMexFeeders)
            End If
            If NewLib Is Nothing = False Then
                Dim frmExpImp As New frmLibImportExportFeeders
                If frmExpImp.ShowDialog(NewLib) = DialogResult.OK Then
                    ' The returned changes are already applied to the user library by
                    ' GetAddFeedersToLibActions.
                    Return GetAddFeedersToLibActions(frmExpImp.SelectedFeeders, Me._libUserFeeders, FeedersFile)
                End If
            End If
        End If
        Return Nothing
    End Function
    ''' <summary>
    ''' Copies each circuit into TargetLib. It applies every change directly and also records it as
    ''' an undoable change, so TargetLib already holds the result when the list is returned. A
    ''' missing category, matched by ID, is created from a copy of the source category.
    ''' </summary>
    Private Function GetAddFeedersToLibActions(Feeders As List(Of Feeder), TargetLib As Feeders, Optional OldLibFilepath As String = "", Optional ComitChanges As Boolean = False) As List(Of UndoableChange)
        Dim lstActions As New List(Of UndoableChange)
        For Each feed As Feeder In Feeders
            Dim targetcat As FeederCategory = TargetLib.GetFeederCategory(feed.Category.ID)
            If targetcat Is Nothing Then
                targetcat = CopyUtil.GetCopy(Of FeederCategory)(feed.Category)
                ' The copy takes the category without its circuits; the selected ones are added below.
                targetcat.Feeders.Clear()
                targetcat.guid = New Guid
                lstActions.Add(UndoableChange.AddToList(targetcat, TargetLib.FeederCategories, Nothing, "", -1))
                TargetLib.FeederCategories.Add(targetcat)
            End If
            ' The circuit is added as a copy, so the source library keeps its own object. MadeBy
            ' records the file it came from.
            Dim CopyFeed As Feeder = CopyUtil.GetCopy(Of Feeder)(feed)
            CopyFeed.MadeBy = _Controls.GetString("ImportComments") & OldLibFilepath
            CopyFeed.CreateDate = Date.Now
            ' An existing circuit is matched by guid. The user is asked for each conflicting
            ' circuit; on No the existing one stays and the copy is dropped.
            Dim targetFeeder As Feeder = TargetLib.GetFeeder(feed.guid)
            If targetFeeder Is Nothing Then
                lstActions.Add(UndoableChange.AddToList(CopyFeed, targetcat.Feeders, Nothing, "", -1))
                targetcat.Feeders.Add(CopyFeed)
            Else
                If MessageBox.Show(_Controls.GetString("ReplaceExistingMessage"), _Controls.GetString("ReplaceExistingTitle"), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes Then
                    lstActions.Add(UndoableChange.RemoveFromList(targetFeeder, targetcat.Feeders, Nothing, "", -1))
                    lstActions.Add(UndoableChange.AddToList(CopyFeed, targetcat.Feeders, Nothing, "", -1))
                    targetcat.Feeders.Remove(targetFeeder)
                    targetcat.Feeders.Add(CopyFeed)
                End If
            End If
        Next
        Return lstActions
    End Function
    ''' <summary>
    ''' Builds a library from a database file. Its categories are the ones a new Feeders already
    ''' holds, and each is filled with the matching rows of the Feeders table. A file without that
    ''' table gets a warning and Nothing.
    ''' </summary>
    Private Function GetLibraryFromMDB(FeedersFile As String) As Feeders
        If Not IO.File.Exists(FeedersFile) Then Return Nothing
        Dim DS As System.Data.DataSet = VelmeMex.Data.MDBDataAccess.GetDatasetFromMDB(FeedersFile)
        If DS Is Nothing OrElse DS.Tables("Feeders") Is Nothing Then
            MessageBox.Show(_Controls.GetString("WrongFileMsg"), _Controls.GetString("WrongFileTitle"), MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return Nothing
        End If
        Dim [lib] As New Feeders
        For Each cat As FeederCategory In [lib].FeederCategories
            ' Rows with FEEDMAKER 'VELMEMEX' are excluded. OldCatIds appends the clause that
            ' limits the rows to this category.
            Dim DV As New System.Data.DataView(DS.Tables("Feeders"), "FEEDMAKER<>'VELMEMEX' " & OldCatIds(cat), "", System.Data.DataViewRowState.CurrentRows)
            For Each DVR As System.Data.DataRowView In DV
                Dim mCircuit As New Feeder
                mCircuit.Category = cat
                mCircuit.Code = DVR("FEEDCODE").ToString
                mCircuit.Comments = DVR("Comments").ToString
                mCircuit.CreateDate = Date.Now
                mCircuit.MadeBy = _Controls.GetString("ImportComments") & FeedersFile
                mCircuit.Name = DVR("FEEDNAME").ToString
                ' Single quotes in the code are doubled for the RowFilter literal; a code A'1
                ' becomes 'A''1'. Materials are read in ITEM_NO order, which becomes the circuit's
                ' material order.
                Dim DVCirc As New System.Data.DataView(DS.Tables("FeedersAnal"), "FEEDCODE='" & DVR("FEEDCODE").ToString.Replace("'", "''") & "'", "ITEM_NO ASC", System.Data.DataViewRowState.CurrentRows)
                For Each DVRComp As System.Data.DataRowView In DVCirc
                    Dim laMat As Material = SwitchgearMaterials.SharedLib.GetMaterial(DVRComp("GROUPID").ToString)
                    ' Rows whose GROUPID matches no shared material are skipped without notice, so
                    ' an imported circuit can have fewer materials than rows.
                    If Not laMat Is Nothing Then mCircuit.MaterialGUIDs.Add(laMat.guid.ToString)
                Next
                cat.Feeders.Add(mCircuit)
            Next
        Next
        Return [lib]
    End Function
    ''' <summary>
    ''' Returns a RowFilter fragment that starts with " AND " so it can follow the base filter.
    ''' Several category IDs map to a group of CategoryID values, compared as strings.
    ''' </summary>
    Private Function OldCatIds(cat As FeederCategory) As String
        Select Case cat.ID
            Case 1
                Return " AND CategoryID='1' "
            Case 2
                Return " AND CategoryID='2' "
            Case 1001
                Return " AND (CategoryID='11' OR CategoryID='13' OR CategoryID='15' OR CategoryID='31' OR CategoryID='33' OR CategoryID='35') "
            Case 1002
                Return " AND (CategoryID='12' OR CategoryID='14' OR CategoryID='16' OR CategoryID='32' OR CategoryID='34' OR CategoryID='36') "
            Case 1003
                Return " AND (CategoryID='17' OR CategoryID='37') "
            Case 1004
                Return " AND (CategoryID='18' OR CategoryID='38') "
            Case 1005
                Return " AND (CategoryID='19') "
            Case 1006
                Return " AND (CategoryID='20') "
            Case 1007
                Return " AND (CategoryID='21') "
            Case 51
                Return " AND CategoryID='51' "
            Case 52
                Return " AND CategoryID='52' "
        End Select
        ' An ID not listed gets a condition that never holds, so that category receives no rows.
        Return " AND '1'='2' "
    End Function
    ''' <summary>
    ''' Cancels the running drawing command. Setting Capture to True and then False leaves the
    ''' control without mouse capture, whatever its state before. Any exception is ignored, so the
    ''' call never throws to its caller.
    ''' </summary>
    Public Sub EndVDAction() Implements IPanelWithVdraw.EndVDAction 'canceles action
        Try
            VD.ActiveDocument.CommandAction.Cancel()
            VD.ActiveDocument.ActionControl.Capture = True
            VD.ActiveDocument.ActionControl.Capture = False
        Catch ex As Exception

        End Try
    End Sub
#End Region

#Region "EVENT HANDLERS"
    Private Sub MyTree_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles MyTree.AfterSelect
        ' The node's tag type decides the panel: library type and Category nodes show the category
        ' grid, circuit categories show the circuit grid, and circuits show the field editor. Any
        ' other tag hides SplitContainer2.
        Select Case True
            Case e.Node.Tag.GetType Is GetType(VelmeMex.Libraries.LibraryType)
                pnlFeederFields.Visible = False
                pnlGridFeeders.Visible = False
                pnlGridCategories.Visible = True
                Select Case CType(e.Node.Tag, VelmeMex.Libraries.LibraryType)
                    Case VelmeMex.Libraries.LibraryType.Manufacturer
                        GridCategories.DataSource = _libVelmeMexFeeders.FeederCategories
                    Case VelmeMex.Libraries.LibraryType.UserDefined
                        GridCategories.DataSource = _libUserFeeders.FeederCategories
                End Select
                GridCategories.Text = e.Node.Text & "  (" & GridCategories.Rows.Count & ")"
            Case TypeOf e.Node.Tag Is VelmeMex.Models.Category
                pnlFeederFields.Visible = False
                pnlGridFeeders.Visible = False
                pnlGridCategories.Visible = True
                ' For a Category node the parent node's tag is the library type that picks the
                ' category list.
                Select Case CType(e.Node.Parent.Tag, VelmeMex.Libraries.LibraryType)
                    Case VelmeMex.Libraries.LibraryType.Manufacturer
                        GridCategories.DataSource = _libVelmeMexFeeders.FeederCategories
                    Case VelmeMex.Libraries.LibraryType.UserDefined
                        GridCategories.DataSource = _libUserFeeders.FeederCategories
                End Select
                GridCategories.Text = e.Node.Text & "  (" & GridCategories.Rows.Count & ")"

            Case e.Node.Tag.GetType Is GetType(FeederCategory)
                pnlFeederFields.Visible = False
                pnlGridCategories.Visible = False
                pnlGridFeeders.Visible = True
                GridFeeders.DataSource = DirectCast(e.Node.Tag, FeederCategory).Feeders
                GridFeeders.Text = e.Node.Text & "  (" & GridFeeders.Rows.Count & ")"
            Case e.Node.Tag.GetType Is GetType(Feeder)
                pnlFeederFields.Visible = True
                pnlGridCategories.Visible = False
                pnlGridFeeders.Visible = False
                pnlFeederFields.Enabled = True
                ' A circuit node sits three levels below its library node, whose tag is the
                ' library type. Text boxes follow CanEdit only for manufacturer circuits.
                If CInt(e.Node.Parent.Parent.Parent.Tag) = VelmeMex.Libraries.LibraryType.Manufacturer Then
                    For Each ctrl As Control In pnlFeederFields.Controls
                        If ctrl.GetType Is GetType(TextBox) Then
                            ctrl.Enabled = CanEdit
                        End If
                    Next
                End If
                InitiatePropertyGrid(DirectCast(MyTree.SelectedNode.Tag, Feeder))
                _xGridDetails.Datasource = ActiveFeeder.GetMaterials
                GridDetails.Text = _Controls.GetString("GridDetailsCaption")
            Case Else
                SplitContainer2.Visible = False
        End Select
        ' These run for every node type; drawing and photo updates both accept Nothing.
        EnableDisableTools()
        UpdateCircuitDrawing(ActiveFeeder)
        UpdateCircuitPhotos(ActiveFeeder)
    End Sub

    Private Sub BtnAdd_Click(sender As Object, e As EventArgs) Handles BtnAdd.Click
        ' The material dialog is created on first use and reused afterwards. The selected
        ' material's GUID is added to the circuit's list through an undoable command.
        If _frmLSM Is Nothing Then _frmLSM = New VelmeMex.Electrical.UI.frmLibSelectMaterial
        If _frmLSM.ShowDialog(Material.Manufacturers.Neutral, Nothing, Material.ApplicationsField.Undefined, True, False, Nothing, MaterialCategory.SelectionModes.DirectlyUsedForCircuits) = Windows.Forms.DialogResult.OK Then
            Dim CommNewMat As Command = New Command(UndoableChange.AddToList(_frmLSM.Material.guid.ToString, ActiveFeeder.MaterialGUIDs, Nothing, "", -1), "", AddressOf Me.LoadTreeAndSelect, ActiveFeeder)
            CommNewMat.Execute(False)
            RaiseEvent DataChanged(CommNewMat, Me)
            _Controls.SetDatasource(ActiveFeeder, "Feeders")
            _xGridDetails.Datasource = ActiveFeeder.GetMaterials
            UpdateCircuitDrawing(ActiveFeeder)
            UpdateCircuitPhotos(ActiveFeeder)
            EnableDisableTools()
        End If
    End Sub
    Private Sub BtnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnDelete.Click
        Dim CommDelMaterials As Command = Nothing
        Dim mList As New List(Of UndoableChange)
        ' Removes the active row's material GUID. The button is enabled only when a row is active
        ' and at least two exist, which this handler relies on.
        mList.Add(UndoableChange.RemoveFromList(DirectCast(GridDetails.ActiveRow.ListObject, Material).guid.ToString, ActiveFeeder.MaterialGUIDs, Nothing, "", -1))
        CommDelMaterials = New Command(mList, _Controls.GetString("%%DeleteMaterials%%"), AddressOf Me.LoadTreeAndSelect, ActiveFeeder)
        CommDelMaterials.Execute(False)
        RaiseEvent DataChanged(CommDelMaterials, Me)
        _Controls.SetDatasource(ActiveFeeder, "Feeders")
        UpdateCircuitDrawing(ActiveFeeder)
        UpdateCircuitPhotos(ActiveFeeder)
        _xGridDetails.Datasource = ActiveFeeder.GetMaterials
        EnableDisableTools()
    End Sub
    Private Sub BtnReplace_Click(sender As Object, e As System.EventArgs) Handles BtnReplace.Click
        Dim CommReplMaterials As Command = Nothing
        Dim mList As New List(Of UndoableChange)
        If _frmLSM Is Nothing Then _frmLSM = New VelmeMex.Electrical.UI.frmLibSelectMaterial
        If _frmLSM.ShowDialog(Material.Manufacturers.Neutral, DirectCast(GridDetails.ActiveRow.ListObject, Material), Material.ApplicationsField.Undefined, True, False, Nothing, MaterialCategory.SelectionModes.DirectlyUsedForCircuits) = Windows.Forms.DialogResult.OK Then
            ' The new GUID is placed at the active row's index before the old one is removed. For
            ' [A,B,C], replacing B at index 1 with D gives [A,D,B,C] and then [A,D,C].
            Dim MatPosition As Integer = GridDetails.ActiveRow.Index
            mList.Add(UndoableChange.AddToList(_frmLSM.Material.guid.ToString, ActiveFeeder.MaterialGUIDs, Nothing, "", MatPosition))
            mList.Add(UndoableChange.RemoveFromList(DirectCast(GridDetails.ActiveRow.ListObject, Material).guid.ToString, ActiveFeeder.MaterialGUIDs, Nothing, "", -1))
            CommReplMaterials = New Command(mList, _Controls.GetString("%%ReplaceMaterials%%"), AddressOf Me.LoadTreeAndSelect, ActiveFeeder)
            CommReplMaterials.Execute(False)
            RaiseEvent DataChanged(CommReplMaterials, Me)
            _Controls.SetDatasource(ActiveFeeder, "Feeders")
            UpdateCircuitDrawing(ActiveFeeder)
            UpdateCircuitPhotos(ActiveFeeder)
            _xGridDetails.Datasource = ActiveFeeder.GetMaterials
            EnableDisableTools()
        End If
    End Sub

    Private Sub BtnMoveUp_Click(sender As Object, e As EventArgs) Handles BtnMoveUp.Click
        If GridDetails.ActiveRow Is Nothing Then Return
        Dim mat As Material = DirectCast(GridDetails.ActiveRow.ListObject, Material)
        ' Reference comparison with the first material; it relies on GetMaterials returning the
        ' same objects the grid rows hold.
        If ActiveFeeder.GetMaterials(0) Is mat Then Return
        ' The target slot is one below the GUID's current index. For [A,B,C], moving C gives
        ' NewLoc 1; removal leaves [A,B] and the insert gives [A,C,B].
        Dim NewLoc As Integer = ActiveFeeder.MaterialGUIDs.IndexOf(mat.guid.ToString) - 1
        Dim CommMaterials As VelmeMex.Undo.Command = Nothing

        Dim mList As New List(Of VelmeMex.Undo.UndoableChange)
        mList.Add(VelmeMex.Undo.UndoableChange.RemoveFromList(mat.guid.ToString, ActiveFeeder.MaterialGUIDs, Nothing, "", -1))
        mList.Add(VelmeMex.Undo.UndoableChange.AddToList(mat.guid.ToString, ActiveFeeder.MaterialGUIDs, Nothing, "", NewLoc))
        CommMaterials = New VelmeMex.Undo.Command(mList, _Controls.GetString("%%MoveMaterials%%"), AddressOf Me.LoadTreeAndSelect, ActiveFeeder)

        CommMaterials.Execute(False)
        RaiseEvent DataChanged(CommMaterials, Me)
        _Controls.SetDatasource(ActiveFeeder, "Feeders")
        UpdateCircuitDrawing(ActiveFeeder)
        UpdateCircuitPhotos(ActiveFeeder)
        _xGridDetails.Datasource = ActiveFeeder.GetMaterials
        EnableDisableTools()
    End Sub
#End Region

End Class
End Namespace
