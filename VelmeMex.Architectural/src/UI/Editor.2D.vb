' Routes each executed undo command to the follow-up work it needs. HandleToolCommand filters the
' command and raises DataChanged. Then, by command type or the changed property, it reloads
' floors, asks listeners to refresh 3D sketches, redraws floor overlays, or updates and resketches
' architectural elements, and finally notifies the extra tools and the project tree. The file also
' looks up created tools, records ribbon clicks as replayable script lines, and tracks
' context-menu visibility in shared, lock-guarded state that is cleared after a delay. Two helpers
' build the extra undoable changes that move beams, roofs and thermal bridges along with a floor's
' elevation.
Imports VelmeMex.DataTypes.Geometric
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Undo
Imports VelmeMex.TSystem
Imports VelmeMex.WindowsForms
Imports VelmeMex.Geometry.Inexact
Imports VelmeMex.DataTypes
Imports VelmeMex.Physics
Imports VelmeMex.Architectural.Tools
Imports VelmeMex.Architectural.Sketches
Imports VelmeMex.WindowsForms.Toolsets
Imports VelmeMex.Architectural.CommandGroups
Imports VelmeMex.Language
Imports VelmeMex.Debugging
Imports VelmeMex.Architectural.UndoCommands
Imports VelmeMex.WindowsForms.XControls
Imports VelmeMex.Units
Imports VelmeMex.Serialization
Imports VelmeMex.Reports
Imports VelmeMex.Applications
Imports VelmeMex.Models
Imports VelmeMex.Projects
Imports VelmeMex.Libraries
Imports VelmeMex.WindowsForms.Infragistics
Imports VelmeMex.Localization
Imports VelmeMex.Localization.WindowsForms
Imports VectorDraw.Professional.vdCollections
Imports VelmeMex.Serialization.WindowsForms
Imports VelmeMex.FileSystem
Imports VelmeMex.Architectural.CommandGroups.DeleteLayer
Imports VelmeMex.WindowsForms.Toolsets.IHasTooltip
Imports VelmeMex.Editor
Imports VectorDraw.Professional.vdPrimaries
Imports VelmeMex.Imaging
Imports VelmeMex.FileSystem.FileExtensions
Imports Newtonsoft
Imports VectorDraw.Geometry
Imports VelmeMex.Geometry
Imports VectorDraw.Professional.CommandLine
Imports VelmeMex.Architectural.Tools.Columns
Imports VelmeMex.Architectural.Sketches.Symbols

Namespace UI
Partial Public NotInheritable Class Editor2D
    Implements VelmeMex.WindowsForms.IReceivesActions, VelmeMex.WindowsForms.Toolsets.IHasToolSet, Undo.IDataChanger, VelmeMex.WindowsForms.IRaisesGenericEvent, VelmeMex.WindowsForms.IHasHelp


    ' handle any commands (what API for reporting which elements changed?)
    Private Sub HandleToolCommand(c As VelmeMex.Undo.Command)

        ' A null command is ignored, so neither DataChanged nor AfterCommand is raised for it.
        If c Is Nothing Then Exit Sub

        'if we want a command filter ... put the code here.
        PreFilterCommand(c)

        'now report that this change has been executed.
        RaiseEvent DataChanged(c, Me)

        ' 29.9.2015, ref: Projekt/24/2 (see also Insulation)

        If TypeOf c Is AddFloorCommand Then

            'ActiveFloorSketch would have been created by then

        ElseIf TypeOf c Is DeleteFloorCommand Then

            ' Every element in the deleted floor's changes is collected except the Floor itself,
            ' and these go into the middle list of Update3DSketch.
            Dim affectedElements As New List(Of Element)( _
                From
                    change In c.Changes
                Where
                    TypeOf change.DataObject Is Element _
                    AndAlso _
                        Not TypeOf change.DataObject Is Floor _
                Select
                     CType(change.DataObject, Element))

            RaiseEvent Update3DSketch(New List(Of Element), affectedElements, New List(Of Element))

        ElseIf c.Changes.Count > 0 AndAlso TypeOf c.Changes(0).DataObject Is Floor Then

            ' Floors are reloaded for any command whose first change targets a Floor, before the
            ' property-specific branches below run.
            _FloorManager.ReloadFloors()


            ' This branch runs if any change names "elevation", in any letter case. Only the first
            ' change's floor is used to gather elements, and they go into the third list of
            ' Update3DSketch.
            If c.Changes(0).PropertyName IsNot Nothing AndAlso c.Changes.Any(Function(change) change.PropertyName IsNot Nothing AndAlso change.PropertyName.ToLowerInvariant() = "elevation") Then

                Dim affectedElements As New List(Of Element)

                For Each el As Element In _Building.GetFloorElements(DirectCast(c.Changes(0).DataObject, Floor))
                    affectedElements.Add(el)
                Next el

                RaiseEvent Update3DSketch(New List(Of Element), (New List(Of Element)), affectedElements)

            ElseIf c.Changes(0).PropertyName IsNot Nothing AndAlso c.Changes(0).PropertyName.ToLowerInvariant() = "northanglevisible" Then

                ' Only the first change's property name is tested, lower-cased, so
                ' "NorthAngleVisible" matches here.
                ActiveFloorSketch.ResketchNorthAngle()

            ElseIf c.Changes(0).PropertyName IsNot Nothing AndAlso c.Changes(0).PropertyName.ToLowerInvariant() = "stampvisible" Then

                ActiveFloorSketch.ResketchElectricianStamp()

            End If

        ElseIf TypeOf c Is ArchElementCommand Then
            ' The active floor's modification time is set to the local clock, whichever floor the
            ' command's elements belong to.
            _Building.ActiveFloor.ModificationHistory.Modified = Now()
            Dim archCommand = DirectCast(c, ArchElementCommand)
            ' The order is presketch hooks, then resketch (unless NoResketch is set), then the
            ' inconsistency check, so the check sees the resketched state.
            PostExecutePresketch(archCommand)
            If Not archCommand.NoResketch Then UpdateAndResketch(archCommand, False)
            CheckForInconsistentSketches()
            If DirectCast(c, ArchElementCommand).UpdatePropertyGrid Then
                UpdatePropertyGrid(_Building.ActiveFloor.Selection)
            End If
        End If

        'raise an action to any interested parties so they know that this command has occurred.
        _ExtraTools.Action("AfterCommand", c)
        ' AfterCommand is raised for every non-null command whichever branch ran; the project tree
        ' is refreshed only when the ViewTree setting is on.
        If _Building.ViewSettings.ViewTree Then
            _ExtraTools.UpdateProjectTree()
        End If

    End Sub 'HandleToolCommand


    Private Sub PostExecutePresketch(a As ArchElementCommand)
        ' Each roof touched by the command is collected once, even if it appears in more than one
        ' of the modified, added and deleted lists.
        Dim roofswithoutchanges As New List(Of Roof)
        Dim roomsTochange As New List(Of Room)

        'roofs modified
        For Each ee In a.ElementsModified
            Dim r = TryCast(ee, Roof)
            If r IsNot Nothing AndAlso Not roofswithoutchanges.Contains(r) Then
                roofswithoutchanges.Add(r)
            End If
        Next
        For Each ee In a.ElementsAdded
            Dim r = TryCast(ee, Roof)
            If r IsNot Nothing AndAlso Not roofswithoutchanges.Contains(r) Then
                roofswithoutchanges.Add(r)
            End If
        Next
        For Each ee In a.ElementsDeleted
            Dim r = TryCast(ee, Roof)
            If r IsNot Nothing AndAlso Not roofswithoutchanges.Contains(r) Then
                roofswithoutchanges.Add(r)
            End If
        Next

        For Each roof In roofswithoutchanges
            For Each room In _Building.ActiveFloor.GetAllRooms
                If room.BoundingBox.Overlaps(roof.BoundingBox, 0.001F) Then
                End If
            Next
        Next

        ' The command is then passed on to the extra tools' own presketch step.
        _ExtraTools.PostExecutePresketch(a)

    End Sub

    Private Sub UpdateVisualisedToolsetHandler(toolElement As Object, DeleteExisting As Boolean)
        ' A RibbonTab is replaced by the first tab of this editor's own ribbon before the event is
        ' raised; any other element is passed on unchanged.
        If TypeOf (toolElement) Is VelmeMex.WindowsForms.Toolsets.RibbonTab Then
            RaiseEvent UpdateVisualisedToolset(ToolSet.Ribbon.Tabs(0), DeleteExisting)
        Else
            RaiseEvent UpdateVisualisedToolset(toolElement, DeleteExisting)
        End If
    End Sub

#Region "IHasHelp"
    Public ReadOnly Property HelpTopic As String Implements VelmeMex.WindowsForms.IHasHelp.HelpTopic
        Get
            Return _HelpTopic
        End Get
    End Property
#End Region

    Public ReadOnly Property FloorSketches As List(Of FloorSketch)
        Get
            Return _FloorSketches
        End Get
    End Property

    Public ReadOnly Property ActiveTool As ITool
        Get
            Return _ActiveTool
        End Get
    End Property

    ''' <summary>
    ''' Return the first tool of the requested type, or Nothing if not present.
    ''' Only one tool of each type should exist.
    ''' If more than one of a given type is created, they should actually be different classes.
    ''' </summary>
    Public Function GetCreatedTool(Of T)() As T
        ' SingleOrDefault returns Nothing (or the type's default) when no tool of type T exists,
        ' and throws InvalidOperationException when two or more do.
        Return _ArchTools.OfType(Of T).SingleOrDefault
    End Function

    Public Function GetCreatedTool(toolname As String) As ITool
        ' The match is on the exact, case-sensitive short type name with no namespace, and the
        ' first match wins.
        Return _ArchTools.FirstOrDefault(Function(t) t.GetType().Name = toolname)
    End Function

    ''' <summary>
    ''' Records an action if recording is turned on by using Alt + Insert.
    ''' </summary>
    ''' <param name="toolKey">Name of the tool the action is referencing to.</param>
    Friend Sub ActionRecording(toolKey As String, Optional e As ToolStateChangedEventArgs = Nothing)
        ' Checking "recordactions" starts a new list, seeded with a line that sets the current
        ' view size with two invariant-culture decimals, so 123.456 becomes "123.46". A list that
        ' already exists is kept. Unchecking shows the recorded script and discards it.
        If toolKey.ToLowerInvariant = "recordactions" Then
            If e Is Nothing Then Exit Sub

            If CType(e, StateButtonChangedEventArgs).Checked Then
                If _recordedActions Is Nothing Then
                    _recordedActions = New List(Of String)
                    _recordedActions.Add($"p.Editor2dSetViewSize({_vd.BaseControl.ActiveDocument.ActiveLayOut.ViewSize.ToString("F2", Globalization.CultureInfo.InvariantCulture)})")
                End If
            Else
                Dim rec = String.Join(vbCrLf, _recordedActions)
                ShowTextInForm(rec)
                _recordedActions = Nothing
            End If
            Exit Sub
        ElseIf toolKey.ToLowerInvariant = "recordbuildingsnapshot" Then
            ' The snapshot assertion is built before the recording check. It is added only if it
            ' differs from the last line, so repeated snapshots of an unchanged building record
            ' once.
            Dim buildingSnapshot = $"Assert.AreEqual(""{_Building.TakeSnapshot.ElementNames}"", bld.TakeSnapshot().ElementNames)"
            If _recordedActions Is Nothing Then Exit Sub
            If _recordedActions.Last <> buildingSnapshot Then _recordedActions.Add(buildingSnapshot)
            Exit Sub
        End If
        If _recordedActions Is Nothing Then Exit Sub
        Dim specialTool = {"ViewSize", "Snapshot", "ViewSize"}
        ' Keys containing "ViewSize" or "Snapshot" are stored as given; any other key is wrapped,
        ' so "Wall" becomes f.ClickRibbonButton("Wall").
        If Not specialTool.Any(Function(st) toolKey.Contains(st)) Then toolKey = $"f.ClickRibbonButton(""{toolKey}"")"
        ' A line identical to the previous one is not recorded twice.
        If _recordedActions.Last = toolKey Then Exit Sub
        ' Consecutive view-size lines collapse to the latest one, so two zooms in a row leave only
        ' the final size.
        If toolKey.Contains("ViewSize") AndAlso _recordedActions.Last.Contains("ViewSize") Then
            _recordedActions.RemoveAt(_recordedActions.Count - 1)
        End If
        _recordedActions.Add(toolKey)
    End Sub

    Private Sub ShowTextInForm(text As String)
        ' ShowDialog does not dispose the form when it closes, so it is disposed explicitly once
        ' the modal dialog returns.
        Dim f = New Form
        Dim tb = New System.Windows.Forms.TextBox
        f.Controls.Add(tb)
        tb.Dock = DockStyle.Fill
        tb.Multiline = True
        tb.ScrollBars = ScrollBars.Both
        tb.Text = text
        f.ShowDialog()
        f.Dispose()
    End Sub

    Friend Sub ClearTools()
        _ArchTools.Clear()
    End Sub

    Friend Sub ProcessCommand(command As VelmeMex.Undo.Command)

        ' This entry point forwards commands only under unit tests; otherwise it does nothing.
        If Not UnitTestsUtil.InUnitTests Then Exit Sub

        HandleToolCommand(command)

    End Sub

    ''' <summary>
    ''' These three fields are shared by every editor instance and guarded by _ContextMenuLock.
    ''' </summary>
    Private Shared Property _ContextMenuVisible As Boolean
    Private Shared ReadOnly _ContextMenuLock As New Object
    ''' <summary>
    ''' The open count acts as a generation number: a pending clear compares it to detect that the
    ''' menu was reopened.
    ''' </summary>
    Private Shared _ContextMenuOpenCount As Integer

    Public Shared Sub AddToolContextMenuHandlers(contextMenu As ContextMenuStrip)
        AddHandler contextMenu.Opened, AddressOf ContextMenuOpened
        AddHandler contextMenu.Closed, AddressOf ContextMenuClosed
    End Sub

    Public Shared Sub ContextMenuOpened()
        SyncLock _ContextMenuLock
            _ContextMenuOpenCount += 1
            _ContextMenuVisible = True
        End SyncLock
    End Sub

    Public Shared Sub ContextMenuClosed()
        ' The flag is cleared 100 ms after closing, on another thread, unless the menu has been
        ' opened again meanwhile. A check made right after
        ' the menu closes, for example while handling the same click, still sees it as visible.
        Dim openCount As Integer
        SyncLock _ContextMenuLock
            openCount = _ContextMenuOpenCount
        End SyncLock
        ' A new thread is started for each close. For example, an open sets the count to 1 and the
        ' close captures 1; a reopen within 100 ms sets it to 2, so the pending clear leaves the
        ' flag True.
        Dim backgroundThread As New System.Threading.Thread(
            Sub()
                Threading.Thread.Sleep(100)
                SyncLock _ContextMenuLock
                    If _ContextMenuOpenCount = openCount Then _ContextMenuVisible = False
                End SyncLock
            End Sub)
        backgroundThread.Start()
    End Sub

    Public Shared ReadOnly Property ContextMenuVisible As Boolean
        Get
            ' The flag is read under the same lock its writers use.
            SyncLock _ContextMenuLock
                Return _ContextMenuVisible
            End SyncLock
        End Get
    End Property

    ''' <summary>
    ''' True only when the command holds exactly one change, on a Floor, whose property name is
    ''' "elevation" in any letter case.
    ''' </summary>
    Private Function IsFloorElevationChange(command As VelmeMex.Undo.Command) As Boolean
        Return command.Changes.Count = 1 _
                AndAlso TypeOf command.Changes.Single.DataObject Is Floor _
                AndAlso command.Changes.Single.PropertyName.ToLowerInvariant = "elevation"
    End Function

    ''' <summary>
    ''' Single requires exactly one change, so this should run only for commands that
    ''' IsFloorElevationChange accepts.
    ''' </summary>
    Private Function GetModifyFloorElevationExtraChanges(command As VelmeMex.Undo.Command) As IEnumerable(Of UndoableChange)
        Dim floor = DirectCast(command.Changes.Single.DataObject, Floor)
        Dim elementsOnFloor = From element In _Building.Elements Where element.OwnerFloor Is floor
        ' The delta is the new value minus the floor's current elevation, so this must run before
        ' the change is applied. For a floor moved from 3.0 to 3.5, the delta is 0.5 and a beam of
        ' height 2.8 becomes 3.3.
        Dim elevationDelta = CDbl(command.Changes.Single.NewValue) - floor.Elevation
        ' Columns get an OwnerRoof change with no new value passed. Beams, roofs and thermal
        ' bridges are shifted by the delta on Height, Elevation and Invert. The result is lazy, so
        ' elementsOnFloor is enumerated again for each element type.
        Return _
            elementsOnFloor.OfType(Of VelmeMex.Architectural.Elements.Column).SelectMany(Function(column) column.CreateUndoableChanges(PropertyNames.OwnerRoof)) _
            .Concat(
            elementsOnFloor.OfType(Of VelmeMex.Architectural.Elements.Beam).SelectMany(Function(beam) beam.CreateUndoableChanges(PropertyNames.Height, beam.Height + elevationDelta))
            ).Concat(
            elementsOnFloor.OfType(Of VelmeMex.Architectural.Elements.Roof).SelectMany(Function(roof) roof.CreateUndoableChanges(PropertyNames.Elevation, roof.Elevation + elevationDelta))
            ).Concat(
            elementsOnFloor.OfType(Of VelmeMex.Architectural.Elements.ThermalBridge).SelectMany(Function(tb) tb.CreateUndoableChanges(PropertyNames.Invert, tb.Invert + elevationDelta))
            )
    End Function

End Class
End Namespace
