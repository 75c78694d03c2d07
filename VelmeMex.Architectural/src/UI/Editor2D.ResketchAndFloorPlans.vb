' Turns an undoable element command into geometry updates and per-floor resketching, and adds or
' removes floor plans on the active floor. UpdateAndResketch gathers every wall touched by the
' command, refreshes its geometry, keeps what the active floor can see, and hands that to
' ResketchInAllFloors, which filters the lists again for each floor sketch before raising
' Update3DSketch. AddFloorPlan runs file selection, a size warning and a preview dialog chosen by
' file extension, then wraps the result in an ArchElementCommand that it publishes and resketches.
' Tools are created lazily and wired to editor handlers once. Folder and units are read from the
' host through GenericEvent's ByRef argument.
Imports VelmeMex.Architectural.UndoCommands
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Drawings
Imports VelmeMex.Projects
Imports VelmeMex.WindowsForms.Infragistics
Imports VelmeMex.DataTypes
Imports VelmeMex.Undo
Imports VelmeMex.Architectural.Tools
Imports VelmeMex.Architectural.Sketches
Imports VelmeMex.WindowsForms.XControls
Imports VelmeMex.WindowsForms
Imports VelmeMex.Localization
Imports VelmeMex.Localization.WindowsForms
Imports VelmeMex.WindowsForms.Toolsets
Imports VelmeMex.Architectural.UI.ClassicToolset
Imports VelmeMex.Units
Imports VelmeMex.TSystem.ComponentModel
Imports VelmeMex.Licensing
Imports VelmeMex.Architectural.Elements.Components
Imports VelmeMex.Geometry
Imports VelmeMex.Applications
Imports VelmeMex.Applications.WindowsForms
Imports VelmeMex.Serialization
Imports VelmeMex.Serialization.WindowsForms
Imports VelmeMex.Reports
Imports VelmeMex.Architectural.CHC
Imports VelmeMex.Architectural.Reporting
Imports VelmeMex.Math
Imports VectorDraw.Serialize
Imports VelmeMex.Architectural.Properties
Imports VelmeMex.Architectural.UI
Imports VelmeMex.Model3D
Imports VelmeMex.Units.Units
Imports VelmeMex.Data
Namespace UI
Partial Public NotInheritable Class Editor2D
    Implements IReceivesActions, IHasToolSet, IDataChanger, IRaisesGenericEvent, IHasHelp

    ''' <summary>
    ''' Builds the resketch set for a command that has been applied, undone or redone. Wall geometry
    ''' must be refreshed before ResketchInAllFloors runs, so the update calls come first.
    ''' </summary>
    Private Sub UpdateAndResketch(a As ArchElementCommand, AfterUndoOrRedo As Boolean)

        Dim Walls As New List(Of Wall) ' walls that will overlap with untoched walls due to modified and added walls (overpeck walls are not included). 
        'When we add or modify or delete an overpeck wall we do not need to think about other walls because all other overpeck walls are clipped with it. Non just those ones that overlap.
        Dim ExtraWalls As New List(Of Wall) ' walls that will be reconnected to other walls due to modfication. They might not overlap.
        ' For a modified wall, Overlapping is read before UpdateGeometry (old shape) and again
        ' after it (new shape), so walls that overlapped either shape are refreshed.
        ' ConnectedWalls is read only before the update.
        For Each elem In a.ElementsModified
            If TypeOf elem Is Wall Then
                For Each w In CType(elem, Wall).Overlapping
                    Walls.Add(w)
                Next
                For Each w In CType(elem, Wall).ConnectedWalls
                    If Not ExtraWalls.Contains(w) Then ExtraWalls.Add(w)
                Next
            End If
            elem.UpdateGeometry()
            If TypeOf elem Is Wall Then
                For Each w In CType(elem, Wall).Overlapping
                    If Not Walls.Contains(w) Then Walls.Add(w)
                Next
            End If
        Next
        ' Added and deleted walls contribute only their current overlaps; their own geometry is
        ' not updated here.
        For Each elem In a.ElementsAdded
            If TypeOf elem Is Wall Then
                For Each w In CType(elem, Wall).Overlapping
                    Walls.Add(w)
                Next
            End If
        Next
        For Each elem In a.ElementsDeleted
            If TypeOf elem Is Wall Then
                For Each w In CType(elem, Wall).Overlapping
                    Walls.Add(w)
                Next
            End If
        Next
        ' The Count check guards Single(), which would throw for zero or several modified
        ' elements.
        If a.ElementsModified.Count = 1 AndAlso
                TypeOf a.ElementsModified.Single() Is Room Then
            UpdateRoom(a)
        End If

        Dim allelements As New List(Of Elements.Element)
        allelements.AddRange(a.SketchesToAdd)
        allelements.AddRange(a.ElementsModified)
        ' A wall can enter Walls twice from the first loop. The Contains checks keep allelements
        ' free of repeats and leave out walls the command is about to delete.
        For Each w In Walls   'we update those too... apparently this must happen before resketching
            w.UpdateGeometry()
            If Not allelements.Contains(w) AndAlso Not a.SketchesToDelete.Contains(w) Then allelements.Add(w)
        Next
        For Each w In ExtraWalls
            w.UpdateGeometry()
            If Not allelements.Contains(w) AndAlso Not a.SketchesToDelete.Contains(w) Then allelements.Add(w)
        Next
        ' Rooms and footings are removed only after the wall sets are merged, so they never reach
        ' the resketch lists from these sources.
        allelements.RemoveAll(Function(el) TypeOf el Is Room Or TypeOf el Is Footing)  ' pyrofaistes and rooms effect wall creation during resketching. They are not included in elementsToResketch

        ' Extra elements are added after the Room/Footing filter, so a room listed here is still
        ' resketched. Elements no longer in the building are skipped.
        For Each el In a.ExtraElementsToResketch
            If _Building.Elements.Contains(el) Then allelements.Add(el)
        Next

        ' An element counts as visible when it belongs to the active floor or reports itself
        ' visible there. Distinct drops repeats that ExtraElementsToResketch may bring in.
        Dim AllElementsVisible = New List(Of Element)
        For Each elem In allelements
            If elem.Floor Is _Building.ActiveFloor OrElse elem.IsVisibleInFloor(_Building.ActiveFloor) Then
                AllElementsVisible.Add(elem)
            End If
        Next
        ' Grips and the drawing are redrawn when the command asks for it, and otherwise only after
        ' undo or redo. For example, RedrawGrips False with AfterUndoOrRedo True still gives True.
        AllElementsVisible = AllElementsVisible.Distinct().ToList
        ' if the active floor changes, the commands will be untodone or redone and this will be retriggered
        ResketchInAllFloors(a.SketchesToAdd, a.SketchesToDelete, AllElementsVisible, If(a.RedrawGrips, True, AfterUndoOrRedo), If(a.RedrawVD, True, AfterUndoOrRedo))

        ' The 3D event gets the unfiltered allelements, not the active-floor subset.
        RaiseEvent Update3DSketch(a.SketchesToAdd, a.SketchesToDelete, allelements)
    End Sub

    ''' <summary>
    ''' Volume is recalculated only when the first change carries a Geometry.Point, meaning a room
    ''' vertex moved. Other room edits leave Volume as it is.
    ''' </summary>
    Private Sub UpdateRoom(a As ArchElementCommand)
        Dim modifiedRoom = CType(a.ElementsModified.Single, Room)
        Dim r0 = a.Changes.First.DataObject
        If TypeOf r0 Is VelmeMex.Geometry.Point Then
            modifiedRoom.Volume = RoomTool.RecalculateVolume(modifiedRoom)
        End If
    End Sub

    ''' <summary>
    ''' Empty slots in FloorSketches are skipped. Added and modified elements are kept for a sketch
    ''' when they have no floor, sit on that floor, or are visible there. Deleted elements pass
    ''' unfiltered, plus any element already sketched on that floor that is no longer visible there.
    ''' This lets a visibility change remove stale sketches.
    ''' </summary>
    Public Sub ResketchInAllFloors(added As List(Of Element), deleted As List(Of Element), modified As List(Of Element),
                            Optional lRedrawGrips As Boolean = True, Optional RedrawVD As Boolean = True)
        For Each esf In FloorSketches
            If esf Is Nothing Then Continue For
            Dim adel = Function(el As IEnumerable(Of Elements.Element)) el.ToList

            Dim AddedList As List(Of Element) = adel(added.Where(Function(e) e.Floor Is Nothing OrElse e.Floor Is esf.Floor OrElse e.IsVisibleInFloor(esf.Floor)))
            Dim DeletedList As List(Of Element) = adel(deleted)
            DeletedList.AddRange(esf.Sketches.Select(Function(sk) sk.Element).Where(Function(e) Not e.IsVisibleInFloor(esf.Floor)))
            Dim ModifiedList As List(Of Element) = adel(modified.Where(Function(e) e.Floor Is Nothing OrElse e.Floor Is esf.Floor OrElse e.IsVisibleInFloor(esf.Floor)))
            esf.Resketch(AddedList, DeletedList, ModifiedList, lRedrawGrips, RedrawVD)
        Next
    End Sub

    Public Sub Resketch(element As Element)
        Resketch(New List(Of Element) From {element})
    End Sub

    ''' <summary>
    ''' Groups the elements by their Floor and resketches each group as modified only, then redraws
    ''' that floor's document. An empty list returns before any floor is touched.
    ''' </summary>
    Public Sub Resketch(Elements As List(Of Element))
        If Elements.Count = 0 Then Exit Sub
        Dim floors As New Dictionary(Of Floor, List(Of Element))
        For Each elem In Elements
            Dim felements As List(Of Element) = Nothing
            If Not floors.TryGetValue(elem.Floor, felements) Then
                felements = New List(Of Element)
                floors.Add(elem.Floor, felements)
            End If
            felements.Add(elem)
        Next
        Dim empty_list As New List(Of VelmeMex.Architectural.Elements.Element)
        For Each kvp In floors
            Dim esf = GetFloorSketch(kvp.Key)
            ' One empty list instance serves as both the added and the deleted argument.
            esf.Resketch(empty_list, empty_list, kvp.Value)
            esf.RedrawDocument("Public Sub Resketch")
        Next
    End Sub

    Public Sub AddFloorPlan()
        Dim filename = GetFloorPlanFileName()
        If String.IsNullOrEmpty(filename) Then Exit Sub
        ' Stores the chosen folder with the host so the next GetFloorPlanFileName opens there.
        RaiseEvent GenericEvent(Me, "SetFloorPlansFolder", IO.Path.GetDirectoryName(filename))
        ' The size check only warns. The import continues whatever the size.
        CheckFloorPlanSize(filename)
        Dim newFloorPlan = GetFloorplan(filename)
        If newFloorPlan Is Nothing Then Exit Sub


        ' Both changes go into one command, so a single undo removes the plan and also restores
        ' the floor's NorthAngle center, which is moved to the plan's TopRight corner.
        Dim lChanges As New List(Of UndoableChange)
        lChanges.Add(UndoableChange.AddToList(newFloorPlan, _Building.Elements))
        lChanges.Add(New UndoableChange(_Building.ActiveFloor.NorthAngle, NameOf(Northangle.Center),
                                        newFloorPlan.TopRight, _Building.ActiveFloor.NorthAngle.Center))

        Dim a As New ArchElementCommand(lChanges, _Strings.LocalizedString("AttachFloorPlanToFloor_") & _Building.ActiveFloor.Name)
        ' Listeners get the command first; it is then resketched with AfterUndoOrRedo False, so
        ' redraw flags come from the command itself.
        RaiseEvent DataChanged(a, Me)
        UpdateAndResketch(a, False)
        ActiveFloorSketch.SetFloorPlanVisibility(True)
        Document.ZoomExtents()
        RedrawDocument("add floorplan")
        RaiseEvent UpdateVisualisedToolset(ToolSet, False)
        RaiseEvent UpdateFloorPlans3D()
    End Sub

    ''' <summary>
    ''' Extension matching ignores case. Any file that is not .dwg, .dxf or .pdf takes the image
    ''' path.
    ''' </summary>
    Private Function GetFloorplan(filename As String) As FloorPlan

        If (filename.ToLowerInvariant.EndsWith(".dwg") = True) Or (filename.ToLowerInvariant.EndsWith(".dxf") = True) Then
            Return GetDrawingFloorPlan(filename)
        ElseIf filename.ToLowerInvariant.EndsWith(".pdf") Then
            Return GetPDFFloorPlan(filename)
        Else
            Return GetImageFloorPlan(filename)
        End If
    End Function
    ''' <summary>
    ''' Falls back to the startup "floorplans" folder when the host returns nothing or an empty
    ''' string.
    ''' </summary>
    Private Function GetFloorPlanFileName() As String
        Dim FloorPlansFolder As Object = Nothing
        RaiseEvent GenericEvent(Me, "GetFloorPlansFolder", FloorPlansFolder)
        If FloorPlansFolder Is Nothing OrElse FloorPlansFolder.ToString = "" Then FloorPlansFolder = Application.Current.Folders.StartupPath("floorplans")

        Dim filter = _Strings.LocalizedString("FloorPlanFiles") & "|*.dwg;*.dxf;*.png;*.bmp;*.jpg;*.tif;*.pdf|" &
            _Strings.LocalizedString("Drawings") & "|*.dwg;*.dxf|" &
            _Strings.LocalizedString("Images") & "|*.png;*.bmp;*.jpg;*.tif|" &
            "PDF|*.pdf"
        Return Dialogs.SelectFile(_Strings.LocalizedString("FloorPlanFiles"), FloorPlansFolder.ToString, filter, "")
    End Function
    ''' <summary>
    ''' Returns Nothing when the preview is cancelled. With Embed chosen, the previewed drawing is
    ''' purged, saved to a temp file and stored compressed as Base64. A failure there shows the
    ''' locked-file message and returns Nothing, which stops AddFloorPlan. Otherwise the plan keeps
    ''' referring to the file.
    ''' </summary>
    Private Function GetDrawingFloorPlan(filename As String) As FloorPlan
        Dim fp As New FloorPlan(filename, _Building.ActiveFloor)
        Dim dlg As New frmPreviewFloorPlanDrawing(fp)
        dlg.StartPosition = FormStartPosition.CenterParent
        If dlg.ShowDialog <> DialogResult.OK Then Return Nothing
        If dlg.RadioEmbed.Checked Then
            Try
                Dim tmpFilename = Application.Current.Folders.GetTempFilepath(FileSystem.GetFileName(fp.Filename))
                dlg.Document.Purge()
                dlg.Document.SaveAs(tmpFilename)
                fp.EmbeddedBase64 = Compression.FileCompressToBase64(tmpFilename)
            Catch ex As Exception
                MessageBox.Show(_Strings.LocalizedString("FloorPlan_AddFileLocked"), _Strings.LocalizedString("FloorPlan"), MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return Nothing
            End Try
            fp.AssociationType = FloorPlan.FloorPlanAssociationType.Embedded
        End If
        Return fp
    End Function

    ''' <summary>
    ''' The chosen page is appended after a pipe, e.g. "plan.pdf" with page 3 becomes "plan.pdf|3".
    ''' The visible layer names become the plan's layer filter. This dialog offers no embed option.
    ''' </summary>
    Private Function GetPDFFloorPlan(filename As String) As FloorPlan
        Dim fp As New FloorPlan(filename, _Building.ActiveFloor)
        Dim dlg As New frmPreviewFloorPlanPDF(fp, Application.Current.Language)
        dlg.StartPosition = FormStartPosition.CenterParent
        If dlg.ShowDialog <> DialogResult.OK Then Return Nothing
        fp.KeepOriginalColors = True
        fp.Filename = fp.Filename & $"|{dlg.CurrentPage}"
        fp.LayersFilter.AddRange(dlg.VisibleLayers.Select(Function(l As frmPreviewFloorPlanDrawing.Layer) l.Name))
        Return fp
    End Function

    ''' <summary>
    ''' Unlike drawings, an embedded image is compressed straight from the original file, with no
    ''' temp copy.
    ''' </summary>
    Private Function GetImageFloorPlan(filename As String) As FloorPlan
        Dim fp As New FloorPlan(filename, _Building.ActiveFloor)
        Dim dlg = New frmPreviewFloorPlanImage(fp, Application.Current.Language)
        dlg.StartPosition = FormStartPosition.CenterParent
        If dlg.ShowDialog <> DialogResult.OK Then
            Return Nothing
        ElseIf dlg.RadioEmbed.Checked Then
            Try
                fp.EmbeddedBase64 = Compression.FileCompressToBase64(fp.Filename)
            Catch ex As Exception
                MessageBox.Show(_Strings.LocalizedString("FloorPlan_AddFileLocked"), _Strings.LocalizedString("FloorPlan"), MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return Nothing
            End Try
            fp.AssociationType = FloorPlan.FloorPlanAssociationType.Embedded
        End If
        Return fp
    End Function

    ''' <summary>
    ''' 2097152 bytes is 2 × 1024 × 1024, so the warning appears for files over 2 MB.
    ''' </summary>
    Private Sub CheckFloorPlanSize(filename As String)
        Dim fi As New IO.FileInfo(filename)
        Dim bytes = fi.Length
        If bytes > 2097152 Then
            MessageBox.Show(_Strings.LocalizedString("FloorPlanExceeds2MB"), "", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If
    End Sub

    ''' <summary>
    ''' Does nothing when the active floor has no plan. It only publishes the removal command and
    ''' does not resketch here.
    ''' </summary>
    Private Sub RemoveFloorPlan()
        If Not _Building.ActiveFloor.HasFloorPlan Then Exit Sub
        Dim a = New ArchElementCommand(UndoableChange.RemoveFromList(_Building.ActiveFloor.FloorPlan, _Building.Elements),
                                       _Strings.LocalizedString("RemoveFloorPlan"))
        RaiseEvent DataChanged(a, Me)
    End Sub

    ''' <summary>
    ''' Asks the host for units through the ByRef argument and falls back to a new Units when the
    ''' host supplies none.
    ''' </summary>
    Private ReadOnly Property Units As Units
        Get
            Dim lUnits As Object = Nothing
            RaiseEvent GenericEvent(Me, "GetUnits", lUnits)
            If lUnits IsNot Nothing Then Return CType(lUnits, Units) ' just for internal consistency of units enum  

            Return New Units()
        End Get
    End Property

    ''' <summary>
    ''' Tools are cached by name in _ArchTools. Handlers are attached only when a tool is first
    ''' created, so repeat calls don't subscribe twice. If CreateTool returns Nothing, nothing is
    ''' cached and Nothing is returned.
    ''' </summary>
    Private Function GetTool(toolName As String) As ITool
        Dim tool As ITool = _ArchTools.FirstOrDefault(Function(t) t.Name = toolName)
        If tool Is Nothing Then
            tool = CreateTool(toolName)
            If tool Is Nothing Then Return Nothing
            _ArchTools.Add(tool)
            _ExtraTools.UpdateExtraTools(tool.Name, tool.Toolset, False)
            AddHandler tool.UndoableCommand, AddressOf HandleToolCommand
            AddHandler tool.UpdateVisualisedToolset, AddressOf UpdateVisualisedToolsetHandler
            AddHandler tool.Deactivate, AddressOf DeactivateToolHandler
            If TypeOf tool Is IRaisesGenericEvent Then AddHandler DirectCast(tool, IRaisesGenericEvent).GenericEvent, AddressOf ToolGenericEventHandler
            ' The arrow tool also gets handlers for tool lookup, preview sketching, generic events
            ' and delete checks.
            If TypeOf tool Is ArrowTool Then
                Dim arrow As ArrowTool = DirectCast(tool, ArrowTool)
                AddHandler arrow.GetTool, AddressOf GetTool_Handler
                AddHandler arrow.SketchAsPreview, AddressOf SketchAsPreview_Handler
                AddHandler arrow.GenericEvent, AddressOf GenericEventHandler
                AddHandler arrow.CanDeleteElement, AddressOf CanDeleteElementHandler
            End If
        End If
        Return tool
    End Function

    ''' <summary>
    ''' Handles two event names locally, then passes every event on to the host. For "GetArrowTool",
    ''' arg is already filled with the cached ArrowTool, or Nothing, when it is forwarded.
    ''' </summary>
    Private Sub ToolGenericEventHandler(sender As Object, name As String, ByRef arg As Object)
        If name = "UpdatePropertyGrid" Then
            UpdatePropertyGrid(_Building.ActiveFloor.Selection)
        End If
        If name = "GetArrowTool" Then
            arg = _ArchTools.OfType(Of ArrowTool).SingleOrDefault
        End If
        RaiseEvent GenericEvent(sender, name, arg)
    End Sub

    Private ReadOnly Property Language As String
        Get
            Return Application.Current.Language
        End Get
    End Property
End Class
End Namespace
