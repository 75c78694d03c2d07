' Handles the string commands sent to the 2D floor editor and routes each one to a handler. Tool
' names switch the active tool. A fixed set of commands is handled here: floors, floor plans,
' debug views, dialogs, and the follow-up work after undo or redo. Any other command goes to the
' extra tools if they claim it, otherwise to the active tool. Results are reported to the host
' through events such as DataChanged, Update3DSketch and UpdateFloorPlans3D. A consistency check,
' active only under unit tests, confirms that every sketch still matches an element that belongs
' on its floor.
Imports VelmeMex.Undo

Namespace UI
Partial Public NotInheritable Class Editor2D
    Implements VelmeMex.WindowsForms.IReceivesActions
    Implements VelmeMex.WindowsForms.Toolsets.IHasToolSet
    Implements VelmeMex.Undo.IDataChanger
    Implements VelmeMex.WindowsForms.IRaisesGenericEvent
    Implements VelmeMex.WindowsForms.IHasHelp


#Region "IReceivesActions Interface"

    ''' <summary>
    ''' Every path that completes returns True, whether or not any handler acted on the command.
    ''' </summary>
    Public Function Action(cmd As String, Optional arg As Object = Nothing) As Boolean Implements VelmeMex.WindowsForms.IReceivesActions.Action
        ActionRecording(cmd, Nothing)
        ' The suffix test is case-insensitive, so "PolylineTool" and "polylinetool" both update
        ' the help.
        If cmd.ToLowerInvariant.EndsWith("tool") Then UpdateHelp(cmd)
        ' ToolNames is searched with the lowercased command, so only lowercase entries can match;
        ' ActivateTool still receives the command in its original casing.
        If ToolNames.Contains(cmd.ToLowerInvariant) Then
            ActivateTool(cmd, arg)
            'special case, for easy panning
            If IsPanCommand(cmd) Then _vd.BaseControl.ActiveDocument.CommandAction.Pan()
            Return True
        End If

        ' Each Case is compared with the lowercased command, so literals must be lowercase;
        ' mixed-case names are lowered in place. Empty cases consume their command, so it never
        ' reaches the extra tools or the active tool.
        Select Case cmd.ToLowerInvariant
            Case "appspecificdebugaction"
            Case "vdgc" 'force garbage
                ' Runs for every floor sketch, not just the active one: each document is updated,
                ' its OpenGL context is reset, and its garbage collector is called twice.
                FloorSketches.ForEach(Sub(f)
                                          f.Document.Update()
                                          f.Document.GlobalRenderProperties.ResetOpenGLContext()
                                          f.Document.GarbageCollector()
                                          f.Document.GarbageCollector()
                                      End Sub)

            Case "cursor"
            Case "debugboundingboxes"
                ' Only the active floor is re-sketched, so the toggled flag shows on other floors
                ' only after they are sketched again.
                _Building.ViewSettings.DebugBoundingBoxes = Not _Building.ViewSettings.DebugBoundingBoxes
                ActiveFloorSketch.SketchAll()
                ActiveFloorSketch.RedrawDocument("debug bounding boxes")
                Return True
            Case "addelementnames"
                _Building.ViewSettings.AddElementNamesToDebug = Not _Building.ViewSettings.AddElementNamesToDebug
                ActiveFloorSketch.SketchAll()
                ActiveFloorSketch.RedrawDocument("debug bounding boxes")
                Return True
            Case "ortho"
                ActiveFloorSketch.RedrawDocument("Ortho changed")
            Case "buildingtree"
                ' Shows a modal, maximized window with a docked tree that the building fills.
                Dim f As New Form
                Dim tv As New TreeView
                f.Controls.Add(tv)
                tv.Dock = DockStyle.Fill
                _Building.ToTree(tv)
                f.WindowState = FormWindowState.Maximized
                f.ShowDialog()
            Case "snapstep"
                ActiveFloorSketch.RedrawDocument("Snap step changed")
            Case "showpropertygrid"
                RaiseEvent GenericEvent(Me, "showpropertygrid", arg)
            Case "renamefloor"
                _FloorManager.EditFloor(_Building.ActiveFloor)
            Case "addfloor"
                _FloorManager.AddFloor()
            Case "removefloor"
                _FloorManager.DeleteFloor(_Building.ActiveFloor)
            Case "removefloorplan"
                ' Wraps removal of the active floor's plan from the building's element list in an
                ' undoable command. DataChanged is raised first, then the toolset and sketches are
                ' refreshed.
                Dim command = New UndoCommands.ArchElementCommand(
                    UndoableChange.RemoveFromList(_Building.ActiveFloor.FloorPlan, _Building.Elements, Nothing, "", -1),
                                    _Strings.LocalizedString("RemoveFloorPlan"))
                RaiseEvent DataChanged(command, Me)
                RaiseEvent UpdateVisualisedToolset(ToolSet, False)
                UpdateAndResketch(command, False)
            Case "importbuildingmodel"
                ImportBuildingModel("")
            Case "vdgrid"
            Case "floorplan"
                ' This does not change the visibility flag. If no plan exists one is added;
                ' otherwise the plan is re-sketched when visible, and the current flag is applied
                ' to the 2D sketch and the 3D view.
                If Not _Building.ActiveFloor.HasFloorPlan Then
                    AddFloorPlan()
                Else
                    If _Building.ActiveFloor.FloorPlanVisible Then
                        Resketch(_Building.ActiveFloor.FloorPlan)
                    End If
                    ActiveFloorSketch.SetFloorPlanVisibility(_Building.ActiveFloor.FloorPlanVisible, True)
                    RaiseEvent UpdateFloorPlans3D()
                End If
            Case "floorbelow"
                ' A wait form and wait cursor stay up during the full re-sketch and are cleared
                ' before the redraw.
                Dim w = VelmeMex.WindowsForms.General.GetWaitForm(_Strings.LocalizedString("RedrawWait"))
                w.Show()
                RaiseEvent SetCursor(Cursors.WaitCursor)
                ActiveFloorSketch.SketchAll()
                RaiseEvent SetCursor(Cursors.Default)
                w.Close()
                ActiveFloorSketch.RedrawDocument("floor below changed")
            Case "floorabove"
                Dim w = VelmeMex.WindowsForms.General.GetWaitForm(_Strings.LocalizedString("RedrawWait"))
                w.Show()
                RaiseEvent SetCursor(Cursors.WaitCursor)
                ActiveFloorSketch.SketchAll()
                RaiseEvent SetCursor(Cursors.Default)
                w.Close()
                ActiveFloorSketch.RedrawDocument("floor above changed")
            Case "floorplancolor"
                UpdateFloorPlanColor()
            ' Only the active tool is told before an undo or redo runs.
            Case "beforeundo", "beforeredo"
                _ActiveTool.Action(cmd, arg)
            Case "updateflats"
                _ArchTools.ToList.ForEach(Sub(t) t.Action("updateflats", Nothing))
            Case "afterundo", "afterredo"
                ' Element commands first switch to the command's floor and its tab, so the
                ' selection changes below apply to that floor.
                If TypeOf arg Is UndoCommands.ArchElementCommand Then
                    Dim command = DirectCast(arg, UndoCommands.ArchElementCommand)
                    If command.Floor IsNot Nothing AndAlso
                        command.Floor <> _Building.ActiveFloor Then
                        _Building.ActiveFloor = command.Floor
                        _FloorManager.SetActiveFloorTab(command.Floor)
                    End If
                    ' Add commands reach the active tool here, before the selection is restored,
                    ' and again after the selection step.
                    If TypeOf arg Is UndoCommands.AddElementsCommand Then
                        _ActiveTool.Action(cmd, arg)
                        ' This runs only after an undo; after a redo the current selection is
                        ' kept.
                        If cmd.ToLowerInvariant.Contains("undo") Then
                            _Building.ActiveFloor.SetSelected(command.SelectedBeforeExecution, Elements.SelectionModifier.ReplaceCurrentSelection, False)
                        End If
                    ElseIf TypeOf arg Is UndoCommands.DeleteElementsCommand Then
                        ' Deleting clears the selection after both undo and redo.
                        _Building.ActiveFloor.SetSelected(New List(Of Elements.Element), Elements.SelectionModifier.ReplaceCurrentSelection, False)
                    ElseIf TypeOf arg Is UndoCommands.ModifyElementsCommand Then
                        _Building.ActiveFloor.SetSelected(command.SelectedBeforeExecution, Elements.SelectionModifier.ReplaceCurrentSelection, False)
                    End If
                    _ActiveTool.Action(cmd, arg)
                    _ExtraTools.Action(cmd, Nothing)
                    _ExtraTools.PostExecutePresketch(command)
                    ' Re-sketches from the command, then runs the ghost-sketch check, which does
                    ' nothing outside unit tests.
                    UpdateAndResketch(DirectCast(arg, UndoCommands.ArchElementCommand), True)
                    CheckForInconsistentSketches()
                ElseIf TypeOf arg Is UndoCommands.AddFloorCommand OrElse
                    TypeOf arg Is UndoCommands.DeleteFloorCommand Then
                    ' Adding or deleting a floor changes the tab set, so the tabs are reloaded
                    ' before the active floor is re-sketched; the null-conditional calls skip the
                    ' sketch work when there is no active floor sketch.
                    _FloorManager.ReloadFloors()
                    ActiveFloorSketch?.SketchAll()
                    ActiveFloorSketch?.RedrawDocument("After undo/redo")

                    If TypeOf arg Is UndoCommands.DeleteFloorCommand Then
                        'restore elements in BIM viewer
                        Dim removedElements As New List(Of Elements.Element)
                        ' Collects the elements the deletion touched, excluding Floor objects, so
                        ' that only building elements are sent to the 3D view.
                        For Each change In DirectCast(arg, UndoCommands.DeleteFloorCommand).Changes
                            If TypeOf change.DataObject Is Elements.Element AndAlso
                                Not TypeOf change.DataObject Is Elements.Floor Then
                                removedElements.Add(change.DataObject)
                            End If
                        Next
                        ' Executed is True after a redo, so the elements go in the second list;
                        ' after an undo they go in the first list.
                        If DirectCast(arg, UndoCommands.DeleteFloorCommand).Executed Then
                            '2d redo happened
                            RaiseEvent Update3DSketch(New List(Of Elements.Element), removedElements, New List(Of Elements.Element))
                        Else
                            '2d undo happened
                            RaiseEvent Update3DSketch(removedElements, New List(Of Elements.Element), New List(Of Elements.Element))
                        End If
                    End If
                ElseIf TypeOf arg Is UndoCommands.ModifyFloorCommand Then
                    _FloorManager.ReloadFloors()
                End If
                ' This runs for every undo or redo, whatever the command type. It reapplies the
                ' active floor's plan visibility and color and refreshes the 3D floor plans, and
                ' the active tool always receives the command here.
                ActiveFloorSketch?.SetFloorPlanVisibility(_Building.ActiveFloor.FloorPlanVisible, False)
                ActiveFloorSketch?.SetFloorPlanLayerColor(_Building.ActiveFloor.FloorPlanColor, False)
                RaiseEvent UpdateFloorPlans3D()
                If _Building.ViewSettings.CurrentViewType = Drawings.ViewTypes.ModelView Then RaiseEvent UpdateVisualisedToolset(ModelTab, False)
                _ActiveTool.Action(cmd, arg)
                If _Building.ViewSettings.ViewTree Then _ExtraTools.UpdateProjectTree()
            Case "contypesdlg"
                Dim ctrl As Object

                ctrl = New pnlProjectConstructionTypes(_Building, Units)
                If ctrl IsNot Nothing AndAlso TypeOf ctrl Is Control Then
                    Dim dlg As New Applications.WindowsForms.frmGenericDialog(_Strings.LocalizedString("ConstructionTypes"), "", DirectCast(ctrl, Control),
                                                                          Applications.Application.Current.Language)
                    dlg.ShowDialog()
                End If
            Case "presave"
                ' Stores the current layout's view size and center on the floor being shown, with
                ' the center expressed in the building's length unit.
                ActiveFloorSketch.Floor.ViewSize = ActiveFloorSketch.Document.ActiveLayOut.ViewSize
                ActiveFloorSketch.Floor.ViewCenter = New Geometry.Point(ActiveFloorSketch.Document.ActiveLayOut.ViewCenter, _Building.LengthUnit, -1)
            Case "modificationhistory"
                Dim frm As New Applications.WindowsForms.Drawings.frmEditModificationHistory(_Building.ActiveFloor.ModificationHistory, _Building.ActiveFloor.Name)
                frm.ShowDialog()
                ' Raised without a command object, whether or not the dialog changed anything.
                RaiseEvent DataChanged(Nothing, Me)

            Case "plineaddvertexbtn"
                ' Both polyline buttons open the same tool and pass the mode name as its argument.
                ActivateTool("PolylineTool", Tools.PolylineTool.Modes.AddVertex.ToString)
            Case "plinedeletevertexbtn"
                ActivateTool("PolylineTool", Tools.PolylineTool.Modes.DeleteVertex.ToString)
            Case "recalculatezonesurfaces"
            Case "EditOpacity2D".ToLowerInvariant
                ' The form is modeless; each opacity change calls UpdateOpacity while the form
                ' stays open.
                Dim frm As New frmTransparencySettings(_ExtraTools.GetElementGroupings, _Building.ActiveFloor.FloorElements, AddressOf _Building.ActiveFloor.GetElementGroupOpacity)
                AddHandler frm.OpacityChanged, AddressOf UpdateOpacity
                frm.Show()
            Case "ModelTablesChanged".ToLowerInvariant
                'Automatic tools, that constantly perform on every action (for example) react to model tables change:
                _ArchTools.ForEach(Sub(x) x.Action(cmd, Nothing))
            Case Else
                ' Unlike the earlier matching, CommandSet is tested with the command in its
                ' original casing.
                If _ExtraTools.CommandSet.Contains(cmd) Then
                    _ExtraTools.Action(cmd, arg)
                Else
                    _ActiveTool.Action(cmd, arg)
                End If
        End Select
        Return True
    End Function

    ''' <summary>
    ''' Recolors the sketch figures of the shown floor's plan with the active floor's plan color,
    ''' refreshes every figure in the model, and then updates the 3D floor plans.
    ''' </summary>
    Private Sub UpdateFloorPlanColor()

        Dim layer As Elements.FloorPlan = ActiveFloorSketch.Floor.FloorPlan
        Debug.Assert(layer IsNot Nothing)
        If layer Is Nothing Then Return

        ' Finds the plan's sketch by reference to its element; if the plan was never sketched,
        ' nothing is recolored.
        Dim m = ActiveFloorSketch.Sketches.FirstOrDefault(Function(s) s.Element Is layer)
        If m Is Nothing Then Return

        m.Figures.ForEach(Sub(f) f.PenColor.SystemColor = _Building.ActiveFloor.FloorPlanColor)
        Dim figures = Document.Model.Entities.Cast(Of VectorDraw.Professional.vdPrimaries.vdFigure).ToList
        'Our color derrive from layer ByLayer color. These won't get updated when the layer colour changes, so update them all.
        figures.ForEach(Sub(f) f.Update())

        ' The document is redrawn only after all figures are updated, so the new color shows in
        ' one pass.
        Document.Redraw(True)

        RaiseEvent UpdateFloorPlans3D()


    End Sub

#End Region

    ''' <summary>
    ''' Stores the opacity on the active floor under the grouping's key, applies it to the sketch,
    ''' then reports a change without an undo command.
    ''' </summary>
    Public Sub UpdateOpacity(grouping As Elements.ElementGrouping, opacity As Integer)
        _Building.ActiveFloor.SetElementGroupOpacity(grouping.Key, opacity)
        ActiveFloorSketch.UpdateOpacity(grouping, opacity)
        RaiseEvent DataChanged(Nothing, Me)
    End Sub

    ''' <summary>
    ''' Outside unit tests this returns at once. Under unit tests it throws one exception that lists
    ''' every inconsistent sketch, one message per line.
    ''' </summary>
    Friend Sub CheckForInconsistentSketches()
        If Not TSystem.UnitTestsUtil.InUnitTests Then Return
        Dim errors = GetSketchErrors()
        If errors.Any Then
            Dim msg = String.Join(Environment.NewLine, errors.Select(Function(e) e.Message))
            Throw New Exception($"Found some ghost sketches:{Environment.NewLine}{msg}")
        End If
    End Sub

    ''' <summary>
    ''' Checks each sketch of every floor sketch, not just the active one.
    ''' </summary>
    Private Function GetSketchErrors() As IEnumerable(Of SketchError)
        Dim ret As New List(Of SketchError)
        For Each floorSketch In FloorSketches
            For Each Sketch In floorSketch.Sketches
                Dim err = GetSketchError(Sketch, floorSketch)
                If err IsNot Nothing Then ret.Add(err)
            Next
        Next
        Return ret
    End Function

    Private Function GetSketchError(sketch As Sketches.Sketch, floorSketch As Sketches.FloorSketch) As SketchError
        ' North angle and floor legend sketches are exempt from both checks.
        If TypeOf sketch.Element Is Elements.NorthAngle Then Return Nothing
        If TypeOf sketch.Element Is Elements.FloorLegend Then Return Nothing
        ' The ghost test comes first, so an element missing from the building is reported as a
        ' ghost even if it is also on the wrong floor.
        If Not _Building.Contains(sketch.Element) Then
            Return New SketchError(sketch, floorSketch, $"Sketch of element {sketch.Element} is a ghost!")
        ElseIf Not ShouldBeVisibleInFloor(sketch.Element, floorSketch.Floor) Then
            Return New SketchError(sketch, floorSketch, $"Sketch of element {sketch.Element} should not appear on floor {floorSketch.Floor.Name}")
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Example: on a floor with a floor below and ShowFloorBelow on, an element of that lower floor
    ''' passes the last test. The same element fails if ShowFloorBelow is off and IsVisibleInFloor
    ''' is False.
    ''' </summary>
    Private Function ShouldBeVisibleInFloor(element As Elements.Element, currentFloor As Elements.Floor) As Boolean
        ' Here the floor's own match uses Equals, but the tests for the floors above and below
        ' compare references with Is.
        If element.Floor.Equals(currentFloor) Then Return True
        If element.IsVisibleInFloor(currentFloor) Then Return True
        If currentFloor.HasFloorAbove AndAlso
            currentFloor.ShowFloorAbove AndAlso
            element.Floor Is currentFloor.FloorAbove Then Return True
        If currentFloor.HasFloorBelow AndAlso
            currentFloor.ShowFloorBelow AndAlso
            element.Floor Is currentFloor.FloorBelow Then Return True
        Return False
    End Function

End Class
End Namespace
