' Keyboard and mouse handling for the arrow (selection) tool of a floor-plan editor. Key strokes
' nudge, delete or deselect the selection, run cut, copy, lock and paste by name, and select all.
' A mouse click goes through three steps in order. MouseDown records the point under the cursor
' and sets `_currentAction`. ActionDraw runs on every pointer update; once the pointer passes a
' pixel threshold it promotes that state to a selection window, a move or a grip drag, and draws
' the preview. MouseUp then dispatches on the final state to a handler that raises an undoable
' command or changes the selection, and resets the shared drag state.
Option Strict On

Imports VelmeMex.Drawings
Imports VectorDraw.Actions
Imports VectorDraw.Geometry
Imports VectorDraw.Professional.Actions
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.vdPrimaries
Imports System.Windows.Forms
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Architectural.UI
Imports VelmeMex.Architectural.UndoCommands
Imports VelmeMex.Geometry
Imports VectorDraw.Professional.Constants
Imports VelmeMex.Localization
Imports VelmeMex.Undo
Imports vdControls

Namespace Tools
    Partial Public Class ArrowTool
        Implements ITool




#Region "ITool Implementation"

        ''' <summary>
        ''' Most shortcuts act only while something is selected; select all, F4 and paste are
        ''' checked outside that block so they also work with an empty selection. The checks are
        ''' separate Ifs, so more than one could fire for a single key stroke.
        ''' </summary>
        Public Sub ProcessKeyStroke(lAlt As Boolean, lCtrl As Boolean, lShift As Boolean, KeyCode As Keys) Implements ITool.ProcessKeyStroke
            If _Building.ActiveFloor.Selection.Count > 0 Then
                If {Keys.Right, Keys.Left, Keys.Up, Keys.Down}.Contains(KeyCode) Then
                    ' The direction is in radians, measured counterclockwise from the positive X
                    ' axis, so Up is π/2 and Left is π.
                    Dim pointDirection As Double = 0
                    Select Case KeyCode
                        Case Keys.Up
                            pointDirection = Math.PI / 2
                        Case Keys.Down
                            pointDirection = 3 * Math.PI / 2
                        Case Keys.Left
                            pointDirection = Math.PI
                        Case Keys.Right
                            pointDirection = 0
                    End Select

                    If _Building.ActiveFloor.SelectionCanBeMoved Then
                        ' Each later modifier overrides the earlier ones, so Ctrl beats Alt and
                        ' Alt beats Shift; for example, Shift+Ctrl gives 0.01 and no modifier
                        ' gives 0.1.
                        Dim distance As Double = 0.1
                        If lShift Then distance = 1
                        If lAlt Then distance = 0.5
                        If lCtrl Then distance = 0.01

                        ' The move is expressed as going from the selection box centre to a point
                        ' offset from it; for example, Shift+Right with a centre of (2,3) gives a
                        ' target of (3,3).
                        Dim currentPoint As Point = _Building.ActiveFloor.SelectionBox.Center()
                        Dim targetPoint As Point = _Building.ActiveFloor.SelectionBox.Center().Polar(pointDirection, distance)

                        ' Both ends are wrapped as aPoint values with no element and an undefined
                        ' point type, so Mover receives only the displacement.
                        Dim moveCommand = Mover.GetMovedPointCommand(_Building.ActiveFloor.Selection, New aPoint(currentPoint, Nothing, aPoint.PointType.Undefined, -1, Nothing), New aPoint(targetPoint, Nothing, aPoint.PointType.Undefined, -1, Nothing))
                        ' The command is passed out through UndoableCommand rather than applied
                        ' here.
                        RaiseEvent UndoableCommand(moveCommand)
                    End If
                End If

                ' Delete works only without modifiers, and the whole delete is skipped when the
                ' first selected element is a NorthAngle; only index 0 is tested.
                If Not lAlt AndAlso Not lCtrl AndAlso Not lShift AndAlso KeyCode = Keys.Delete AndAlso Not TypeOf _Building.ActiveFloor.Selection(0) Is NorthAngle Then
                    Dim KeepList As New List(Of Element)
                    For Each Item In _Building.ActiveFloor.Selection
                        Dim useDefaultSettings As Boolean = True
                        Dim message As String = ""
                        ' A handler can set useDefaultSettings to False to keep an element from
                        ' being deleted; with a non-blank message the user is told why, and with a
                        ' blank one the element is silently left out.
                        RaiseEvent CanDeleteElement(Item, useDefaultSettings, message)
                        If useDefaultSettings Then
                            KeepList.Add(Item)
                        ElseIf message.Trim <> "" Then
                            MsgBox(message, vbExclamation)
                        End If
                    Next

                    If KeepList.Count > 0 Then
                        Dim deleteCommand = Generic.GetDeleteElementsCommand(_Building, KeepList)
                        ' The extra changes are derived from the delete command's own changes and
                        ' appended to it, so undo reverts them as one step with the delete.
                        Dim extraChanges = _ExtraTools.GetDeleteExtraChanges(deleteCommand.Changes).ToList
                        deleteCommand.Changes.AddRange(extraChanges)
                        ' The selection is emptied before the command is raised, so no deleted
                        ' element stays selected.
                        _Building.ActiveFloor.SetSelected(New List(Of Element), SelectionModifier.ReplaceCurrentSelection, False)
                        RaiseEvent UndoableCommand(deleteCommand)
                    End If

                End If

                ' Escape clears the selection, but only while one exists and no modifier is held.
                If Not lAlt AndAlso Not lCtrl AndAlso Not lShift AndAlso KeyCode = Keys.Escape Then
                    _Building.ActiveFloor.SetSelected(New List(Of Element), SelectionModifier.ReplaceCurrentSelection, True)
                End If

                ' Cut, copy and lock are routed through Action by name, the same entry point used
                ' for paste below.
                If lCtrl AndAlso KeyCode = Keys.X Then
                    Action("Cut", Nothing)
                End If

                If lCtrl AndAlso KeyCode = Keys.C Then
                    Action("Copy", Nothing)
                End If

                If lCtrl AndAlso KeyCode = Keys.L Then
                    Action("Lock", Nothing)
                End If
            End If

            If lCtrl AndAlso KeyCode = Keys.A Then
                _Building.ActiveFloor.SelectAll()
            End If

            If KeyCode = Keys.F4 Then
                RaiseEvent GenericEvent("ShowPropertyGrid", True)
            End If

            If lCtrl AndAlso KeyCode = Keys.V Then
                Action("Paste", Nothing)
            End If
        End Sub

        Private Sub SetCursor(Cursor As CursorType)
            _vd.SetCursor(Cursor)
        End Sub

        ''' <summary>
        ''' Collects the locked elements of the active floor only; returns an empty list when none
        ''' are locked.
        ''' </summary>
        Private Function GetLockedElements() As List(Of Element)
            Dim elements As New List(Of Element)
            For Each floorElement In _Building.GetFloorElements(_Building.ActiveFloor)
                If floorElement.Locked Then elements.Add(floorElement)
            Next
            Return elements
        End Function

        ''' <summary>
        ''' A click that closes a visible context menu is consumed and only clears the flag. A right
        ''' click just records the locked element under the cursor. Only a left click starts the
        ''' state machine that ActionDraw and MouseUp continue.
        ''' </summary>
        Public Sub MouseDown(e As MouseEventArgs, ByRef cancel As Boolean) Implements ITool.MouseDown
            If ViewAction Then
                Exit Sub
            End If
            If _ContextMenuIsVisible Then
                _ContextMenuIsVisible = False
                Exit Sub
            End If
            If e.Button = MouseButtons.Right Then
                ' The right-click point is taken from the engine's ortho point and built in the
                ' building's length unit.
                Dim vdPoint As New Point(CType(document.ActiveLayOut.ActiveAction, ActionManager).OrthoPoint, _Building.LengthUnit, -1)
                _LockedElement = GetLockedElement(vdPoint)
                Exit Sub
            End If

            If Not e.Button = MouseButtons.Left Then Exit Sub

            Dim vdAction As BaseAction = CType(document.ActiveLayOut.ActiveAction, ActionManager)
            _MouseDownPoint = GetCurrentPoint()
            ' A pending SelectPoint state is kept as is, so the release forwards the picked point
            ' instead of selecting anything.
            If _currentAction = ActionType.SelectPoint Then
                ' do nothing
            ElseIf _MouseDownPoint.TopMostElement Is Nothing Then
                _currentAction = ActionType.MouseDownOnEmptySpace
            Else
                _currentAction = ActionType.MouseDownOnElement

                ' While Shift is held over stacked elements, each click advances `_CycleSelect`
                ' and wraps it. With 3 elements and a counter of 2, it becomes 3, wraps to 0 and
                ' picks Elements(0). A first Shift-click from 0 picks Elements(1). The grip test
                ' is skipped in this branch, so a cycled click never becomes MouseDownOnGrip.
                If MustCycleSelection() AndAlso _MouseDownPoint.Elements.Count > 1 Then
                    _CycleSelect += 1
                    If _CycleSelect >= _MouseDownPoint.Elements.Count Then
                        _CycleSelect = 0
                    End If
                    _MouseDownPoint.TopMostElement = _MouseDownPoint.Elements(_CycleSelect)
                Else
                    If _MouseDownPoint.IsGrip Then
                        _currentAction = ActionType.MouseDownOnGrip
                    End If
                End If
            End If
        End Sub

        ''' <summary>
        ''' True when Shift is held (see GetSelectionModifiersFrom).
        ''' </summary>
        Private Function MustCycleSelection() As Boolean
            Return GetSelectionModifiers().Contains(SelectionModifier.CycleMultiple)
        End Function

        ''' <summary>
        ''' Context-menu clicks, non-left buttons and view actions are ignored. Every other release
        ''' runs the handler for the current state, then resets the shared drag state.
        ''' </summary>
        Public Sub MouseUp(e As MouseEventArgs, ByRef cancel As Boolean) Implements ITool.MouseUp
            If _ContextMenuIsVisible Then
                Exit Sub
            End If
            If Not e.Button = MouseButtons.Left Then Exit Sub
            If ViewAction Then Exit Sub
            ' The map has an entry for each state this file assigns, so the lookup finds a handler
            ' for any state set here.
            Dim handlers = GetMouseUpHandlers()
            handlers(_currentAction).Invoke()

            ' With nothing selected, cycling restarts from the first stacked element on the next
            ' Shift-click.
            If Not _Building.ActiveFloor.Selection.Any Then
                _CycleSelect = 0
            End If

            ' MouseUpSelectPoint leaves the state at SelectPoint after the base point, so the
            ' early return keeps the tool waiting for the displacement point.
            If _currentAction = ActionType.SelectPoint Then Return

            _currentAction = ActionType.None
            _MouseDownPoint = Nothing

            ' The property grid is hidden only when its view setting is off and the selection is
            ' empty.
            If Not _Building.ViewSettings.PropertyGridVisible AndAlso _Building.ActiveFloor.Selection.Count = 0 Then
                RaiseEvent GenericEvent("ShowPropertyGrid", False)
            End If
        End Sub

        ''' <summary>
        ''' MouseDownOnGrip shares the element handler, so a grip click without dragging just
        ''' selects the element. None maps to an empty handler so the lookup never fails for an idle
        ''' release.
        ''' </summary>
        Private Function GetMouseUpHandlers() As Dictionary(Of ActionType, Action)
            Dim functionMap = New Dictionary(Of ActionType, Action)
            functionMap.Add(ActionType.None, Sub()
                                             End Sub)
            functionMap.Add(ActionType.SelectPoint, AddressOf MouseUpSelectPoint)
            functionMap.Add(ActionType.MovingUnselected, AddressOf MouseUpMovingUnselected)
            functionMap.Add(ActionType.MovingSelected, AddressOf MouseUpMovingSelected)
            functionMap.Add(ActionType.MovingGripPoint, AddressOf MouseUpMovingGripPoint)
            functionMap.Add(ActionType.SelectionWindow, AddressOf MouseUpSelectionWindow)
            functionMap.Add(ActionType.MouseDownOnElement, AddressOf MouseUpMouseDownOnElement)
            functionMap.Add(ActionType.MouseDownOnGrip, AddressOf MouseUpMouseDownOnElement)
            functionMap.Add(ActionType.MouseDownOnEmptySpace, AddressOf MouseUpMouseDownOnEmptySpace)
            functionMap.Add(ActionType.MoveForbidden, AddressOf MouseUpMoveForbidden)
            Return functionMap
        End Function

        ''' <summary>
        ''' Two-step point input. The acceptor gets the point first, labelled with the current
        ''' parameter. After "basePoint" the tool asks for "displacementPoint" and stays in
        ''' SelectPoint; any other label ends the input and drops the acceptor.
        ''' </summary>
        Private Sub MouseUpSelectPoint()
            pointInputAcceptor.PointPicked(GetCurrentPoint(), _currentActionParameters)
            If _currentActionParameters = "basePoint" Then
                _currentActionParameters = "displacementPoint"
            Else
                pointInputAcceptor = Nothing
                _currentAction = ActionType.None
            End If
        End Sub

        ''' <summary>
        ''' The dragged element was not selected, so it becomes the selection before the move
        ''' command is built from the mouse-down point to the release point. The preview lists are
        ''' then cleared for the next drag.
        ''' </summary>
        Private Sub MouseUpMovingUnselected()
            Dim currentPoint = GetCurrentPoint()
            _currentAction = ActionType.None
            _Building.ActiveFloor.SetSelected(_ElementsToMove, SelectionModifier.ReplaceCurrentSelection, False)
            Dim moveCommand = Mover.GetMovedPointCommand(_ElementsToMove, _MouseDownPoint, currentPoint)
            ' A Nothing command raises nothing, so the release leaves no undo entry.
            If moveCommand IsNot Nothing Then RaiseEvent UndoableCommand(moveCommand)
            _Building.ActiveFloor.UpdateSelectionBox()
            _PrevMovePoint = Nothing
            _ElementsToMove.Clear()
            _MovePreviewOutlines.Clear()
        End Sub

        ''' <summary>
        ''' Same as the unselected case, except the selection is left as it is and every element
        ''' added when the drag started is moved.
        ''' </summary>
        Private Sub MouseUpMovingSelected()
            Dim currentPoint = GetCurrentPoint()
            _currentAction = ActionType.None
            Dim moveCommand As ModifyElementsCommand = Mover.GetMovedPointCommand(_ElementsToMove, _MouseDownPoint, currentPoint)
            If moveCommand IsNot Nothing Then RaiseEvent UndoableCommand(moveCommand)
            _PrevMovePoint = Nothing
            _ElementsToMove.Clear()
            _MovePreviewOutlines.Clear()
            _Building.ActiveFloor.UpdateSelectionBox()
        End Sub

        ''' <summary>
        ''' The grip's mouse-down point is copied before `_MouseDownPoint` is cleared, and the whole
        ''' selection is moved with that grip point as the origin.
        ''' </summary>
        Private Sub MouseUpMovingGripPoint()
            Dim currentPoint = GetCurrentPoint()
            _currentAction = ActionType.None
            Dim movePoint = _MouseDownPoint
            _MouseDownPoint = Nothing
            Dim moveCommand As ModifyElementsCommand = Mover.GetMovedPointCommand(_Building.ActiveFloor.Selection, movePoint, currentPoint)
            If moveCommand IsNot Nothing Then RaiseEvent UndoableCommand(moveCommand)
            _Building.ActiveFloor.UpdateSelectionBox()
        End Sub

        Private Sub MouseUpSelectionWindow()
            _currentAction = ActionType.None
            Dim vdPoint As New Point(CType(document.ActiveLayOut.ActiveAction, ActionManager).OrthoPoint, _Building.LengthUnit, -1)
            Dim selectionBox As New VelmeMex.Geometry.Box
            ' Expanding an empty box by both corners gives the same rectangle whichever way the
            ' window was dragged.
            selectionBox.ExpandToInclude(_MouseDownPoint, vdPoint)
            Dim elements = GetElementsFromBox(selectionBox)
            _Building.ActiveFloor.SetSelected(elements, GetToggleOrReplace(), True)
        End Sub

        ''' <summary>
        ''' Ctrl toggles the hit elements in or out of the selection; otherwise they replace it.
        ''' Shift plays no part here.
        ''' </summary>
        Private Function GetToggleOrReplace() As SelectionModifier
            Dim mods = GetSelectionModifiers()
            If mods.Contains(SelectionModifier.ToggleSelected) Then Return SelectionModifier.ToggleSelected
            Return SelectionModifier.ReplaceCurrentSelection
        End Function

        ''' <summary>
        ''' A click on an element with no drag. The cycle counter survives only while Shift is held,
        ''' and TopMostElement may already have been swapped by cycling in MouseDown.
        ''' </summary>
        Private Sub MouseUpMouseDownOnElement()
            _currentAction = ActionType.None
            If Not MustCycleSelection() Then
                _CycleSelect = 0
            End If
            _Building.ActiveFloor.SetSelected(New List(Of Element) From {_MouseDownPoint.TopMostElement}, GetToggleOrReplace(), True)
        End Sub

        ''' <summary>
        ''' An empty list with Replace clears the selection; with Ctrl the empty list is passed as a
        ''' toggle.
        ''' </summary>
        Private Sub MouseUpMouseDownOnEmptySpace()
            _currentAction = ActionType.None
            _Building.ActiveFloor.SetSelected(New List(Of Element), GetToggleOrReplace(), True)
        End Sub

        ''' <summary>
        ''' The release after a forbidden move only shows the localized error tooltip; no command is
        ''' raised.
        ''' </summary>
        Private Sub MouseUpMoveForbidden()
            _ExtraTools.ToolTip.Show(_Strings.LocalizedString("DifferentWallElementsMoveForbidden"), ToolTipIcon.Error, -1)
        End Sub

        Private Function GetSelectionModifiers() As SelectionModifier()
            ' Under unit tests the modifiers come from UnitTestModifierKeys instead of the real
            ' keyboard state.
            Dim pressedKeys = If(TSystem.UnitTestsUtil.InUnitTests, UnitTestModifierKeys, Control.ModifierKeys)
            Return GetSelectionModifiersFrom(pressedKeys)
        End Function

        ''' <summary>
        ''' The result always holds exactly one of ToggleSelected or ReplaceCurrentSelection, plus
        ''' CycleMultiple when Shift is down; for example, Shift+Ctrl gives {CycleMultiple,
        ''' ToggleSelected}.
        ''' </summary>
        Private Function GetSelectionModifiersFrom(pressedKeys As Keys) As SelectionModifier()
            Dim selectionModifiers As New List(Of SelectionModifier)

            If pressedKeys.HasFlag(Keys.Shift) Then
                selectionModifiers.Add(SelectionModifier.CycleMultiple)
            End If

            If pressedKeys.HasFlag(Keys.Control) Then
                selectionModifiers.Add(SelectionModifier.ToggleSelected)
            Else
                selectionModifiers.Add(SelectionModifier.ReplaceCurrentSelection)
            End If

            Return selectionModifiers.ToArray
        End Function

        ''' <summary>
        ''' Runs on each pointer update. It reports the cursor coordinates, then draws the preview
        ''' for the current state and may promote the state once the pointer passes the drag
        ''' threshold. The cursor is set once at the end, starting from the white arrow.
        ''' </summary>
        Public Function ActionDraw(sender As Object, action As Object, isHideMode As Boolean, ByRef cancel As Boolean) As ActionDrawResult Implements ITool.ActionDraw
            If ViewAction Then
                Return New ActionDrawResult()
            End If
            If _ContextMenuIsVisible Then
                Return New ActionDrawResult()
            End If
            Dim arrow As CursorType = CursorType.ArrowPointerWhite
            Dim vdAction = CType(action, ActionManager)
            ' The ortho-point coordinates are shown with three decimals, such as "X: 1.250 Y:
            ' 3.000".
            _StatusLabel.Text = $"X: {vdAction.OrthoPoint.x:N3} Y: {vdAction.OrthoPoint.y:N3}"
            _StatusLabel.Update()
            Dim currentPoint = GetCurrentPoint()

            document.ToolTipText = GetTooltip(currentPoint)
            Dim result As New ActionDrawResult()
            Select Case _currentAction
                Case ActionType.SelectPoint
                    ' The mark is labelled with the pending parameter ("basePoint" or
                    ' "displacementPoint").
                    Dim currentMark As New MarkPoint(currentPoint, _currentActionParameters)
                    result.Figures = currentMark.GetSketch(document, False, Sketches.Sketcher2D.SketchType.Normal, Nothing).Figures
                    Me.ActionDraw(vdAction, result.Figures.ToArray)
                Case ActionType.None
                    ' When idle, a grip under the cursor takes precedence over a plain element;
                    ' the Move cursor appears only if a hovered element is already selected.
                    If currentPoint.IsGrip Then
                        arrow = CursorType.GripPointWhite
                        result.Figures = New List(Of vdFigure) From {Sketches.ActionDrawFigures.GripHighlight(document, currentPoint)}
                        Me.ActionDraw(vdAction, result.Figures.ToArray)
                    ElseIf currentPoint.Elements.Count > 0 Then
                        arrow = CursorType.Select
                        If _Building.ActiveFloor.SelectionContainsOneOrMore(currentPoint.Elements) Then
                            arrow = CursorType.Move
                        End If
                    End If
                Case ActionType.MouseDownOnEmptySpace
                    ' The pixel threshold is converted to drawing units by the pixel size; for
                    ' example, 5 px at 0.02 units per pixel gives 0.1, so moving more than 0.1
                    ' from the mouse-down point starts a selection window.
                    Dim selectionThreshold As Double = _Building.DefaultValues.MoveDistanceThresholdPixels * document.ActiveLayOut.PixelSize
                    If _MouseDownPoint.Distance2D(New Point(vdAction.OrthoPoint, 1, -1)) > selectionThreshold Then
                        ' Start selection window behaviour
                        _currentAction = ActionType.SelectionWindow
                    End If

                Case ActionType.SelectionWindow
                    ' The window figure spans from the mouse-down point to the current ortho point
                    ' and is rebuilt on every update.
                    result.Figures = New List(Of vdFigure) From
                        {Sketches.ActionDrawFigures.GetSelectionWindowFigure(document, _MouseDownPoint.TogPoint(), vdAction.OrthoPoint)}

                    Me.ActionDraw(vdAction, result.Figures.ToArray)

                Case ActionType.MouseDownOnGrip
                    arrow = CursorType.GripPointWhite
                    ' The same pixel-to-unit threshold decides when a pressed grip turns into a
                    ' grip drag.
                    Dim moveThreshold As Double = _Building.DefaultValues.MoveDistanceThresholdPixels * document.ActiveLayOut.PixelSize
                    If _MouseDownPoint.Distance2D(New Point(vdAction.OrthoPoint, 1, -1)) > moveThreshold Then
                        ' Start moving behaviour
                        _currentAction = ActionType.MovingGripPoint
                    End If
                Case ActionType.MouseDownOnElement

                    Dim moveThreshold As Double = _Building.DefaultValues.MoveDistanceThresholdPixels * document.ActiveLayOut.PixelSize

                    ' Past the threshold, the drag kind is fixed once. If any element under the
                    ' mouse-down point is selected, a grip means a grip drag, a movable selection
                    ' moves as a whole, and otherwise the move is forbidden. If none is selected,
                    ' only the top-most element is moved and the selection changes on release.
                    If _MouseDownPoint.Distance2D(New Point(vdAction.OrthoPoint, 1, -1)) > moveThreshold Then
                        ' Start moving behaviour

                        If _MouseDownPoint.Elements.Any(Function(e) _Building.ActiveFloor.Selection.Contains(e)) Then
                            If _MouseDownPoint.IsGrip Then
                                _currentAction = ActionType.MovingGripPoint
                            ElseIf _Building.ActiveFloor.SelectionCanBeMoved Then
                                _ElementsToMove.AddRange(_Building.ActiveFloor.Selection)
                                _currentAction = ActionType.MovingSelected
                            Else
                                _currentAction = ActionType.MoveForbidden
                            End If

                        Else
                            _currentAction = ActionType.MovingUnselected
                            ' Start editing process
                            _ElementsToMove.Add(_MouseDownPoint.TopMostElement)
                        End If

                    End If

                    ' Before the threshold is crossed `_ElementsToMove` is empty, so outlines are
                    ' only built in the call that starts a move. They are taken relative to the
                    ' mouse-down point, to be shifted incrementally afterwards.
                    For Each elementToMove In _ElementsToMove
                        _MovePreviewOutlines.AddRange(elementToMove.GetOutline(document, Color.Blue, _MouseDownPoint))
                    Next

                Case ActionType.MoveForbidden
                    arrow = CursorType.No
                Case ActionType.MovingSelected
                    ' Outlines keep their earlier transforms, so each update translates only by
                    ' the step since the previous point; for example, from (1,1) to (1.5,1) the
                    ' matrix moves by (0.5,0).
                    If _PrevMovePoint Is Nothing Then _PrevMovePoint = _MouseDownPoint.TogPoint
                    Dim moveMatrix As New Matrix
                    moveMatrix.TranslateMatrix(-1 * _PrevMovePoint)
                    moveMatrix.TranslateMatrix(currentPoint.TogPoint)
                    ' Element-specific previews are tried in order: openings (same-wall group or a
                    ' single one), then a single constrained element, a single skylight (roof
                    ' before slab), a room and a thermal bridge. Anything else falls back to the
                    ' shifted generic outlines.
                    If _Building.ActiveFloor.SelectionContainsOnlySameWallOpenings OrElse
                            (_Building.ActiveFloor.Selection.Count = 1 AndAlso TypeOf _Building.ActiveFloor.Selection.Single Is VelmeMex.Architectural.Elements.Opening) Then

                        For Each selectedElement In _Building.ActiveFloor.Selection
                            If TypeOf selectedElement Is Door Then
                                result.Figures.AddRange(Tools.DoorTool.GetMoveDoorPreview(_vd, document, _MouseDownPoint, currentPoint, CType(selectedElement, Door), _currentAction = ActionType.MovingGripPoint, _Building.ActiveFloor.Selection.Count = 1))
                            Else
                                If TypeOf selectedElement Is VelmeMex.Architectural.Elements.Window Then
                                    result.Figures.AddRange(Tools.WindowTool.GetMoveWindowPreview(_vd, document, _MouseDownPoint, currentPoint, CType(selectedElement, Window), _currentAction = ActionType.MovingGripPoint, _Building.ActiveFloor.Selection.Count = 1))
                                End If
                            End If

                        Next

                        Me.ActionDraw(vdAction, result.Figures.ToArray)
                    ElseIf _Building.ActiveFloor.Selection.Count = 1 AndAlso _Building.ActiveFloor.Selection.Single.HasMoveConstraints Then
                        Dim figures = _ExtraTools.GetMoveConstrainedActionDrawFigures(_Building.ActiveFloor.Selection, _MouseDownPoint, currentPoint)
                        Me.ActionDraw(vdAction, figures.ToArray)
                    ElseIf _Building.ActiveFloor.Selection.Count = 1 AndAlso TypeOf _Building.ActiveFloor.Selection.Single Is Skylight Then
                        Dim SelSkLight As Skylight = CType(_Building.ActiveFloor.Selection.Single, Skylight)

                        If SelSkLight.Roof IsNot Nothing Then
                            Dim Figures = Tools.RoofTool.GetMoveSkylightPreview(_vd, _MouseDownPoint, currentPoint, SelSkLight)
                            Me.ActionDraw(vdAction, Figures.ToArray)
                        ElseIf SelSkLight.Slab IsNot Nothing Then
                            Dim Figures = Tools.SlabTool.GetMoveSkylightPreview(_vd, _MouseDownPoint, currentPoint, SelSkLight)
                            Me.ActionDraw(vdAction, Figures.ToArray)
                        End If
                    ElseIf (_Building.ActiveFloor.Selection.Count = 1) AndAlso (TypeOf _Building.ActiveFloor.Selection.Single Is Room) Then
                        Dim Figures = Tools.RoomTool.GetMovePreview(_vd, _MouseDownPoint, currentPoint, CType(_Building.ActiveFloor.Selection.Single, Room))
                        Me.ActionDraw(vdAction, Figures.ToArray)
                    ElseIf ((_Building.ActiveFloor.Selection.Count = 1) AndAlso (TypeOf _Building.ActiveFloor.Selection.Single Is VelmeMex.Architectural.Elements.ThermalBridge)) Then
                        Dim Figures = Tools.ThermalBridges.ThermalBridgeTool.GetMovePointPreview(_vd, _MouseDownPoint, currentPoint, CType(_Building.ActiveFloor.Selection.Single, VelmeMex.Architectural.Elements.ThermalBridge))
                        Me.ActionDraw(vdAction, Figures.ToArray)
                    Else

                        ' Only this fallback branch transforms the stored outlines; the
                        ' specialised branches build fresh figures from the mouse-down and current
                        ' points each time.
                        For Each fig In _MovePreviewOutlines
                            fig.Transformby(moveMatrix)
                        Next
                        Me.ActionDraw(vdAction, _MovePreviewOutlines.ToArray)

                    End If
                    ' Stored in every branch so the next update's matrix covers only the new step.
                    _PrevMovePoint = currentPoint.TogPoint
                    arrow = CursorType.Move
                Case ActionType.MovingUnselected
                    If _PrevMovePoint Is Nothing Then _PrevMovePoint = _MouseDownPoint.TogPoint
                    Dim moveMatrix As New Matrix
                    moveMatrix.TranslateMatrix(-1 * _PrevMovePoint)
                    moveMatrix.TranslateMatrix(currentPoint.TogPoint)


                    ' Here the preview is chosen by the dragged top-most element's type rather
                    ' than by the selection, which stays unchanged until release.
                    If TypeOf _MouseDownPoint.TopMostElement Is VelmeMex.Architectural.Elements.Opening Then
                        If TypeOf _MouseDownPoint.TopMostElement Is Door Then
                            result.Figures.AddRange(Tools.DoorTool.GetMoveDoorPreview(_vd, document, _MouseDownPoint, currentPoint, CType(_MouseDownPoint.TopMostElement, Door), _currentAction = ActionType.MovingGripPoint, _Building.ActiveFloor.Selection.Count = 1))
                        Else
                            If TypeOf _MouseDownPoint.TopMostElement Is VelmeMex.Architectural.Elements.Window Then
                                result.Figures.AddRange(Tools.WindowTool.GetMoveWindowPreview(_vd, document, _MouseDownPoint, currentPoint, CType(_MouseDownPoint.TopMostElement, Window), _currentAction = ActionType.MovingGripPoint, _Building.ActiveFloor.Selection.Count = 1))
                            End If

                        End If
                        Me.ActionDraw(vdAction, result.Figures.ToArray)
                    ElseIf _MouseDownPoint.TopMostElement.HasMoveConstraints Then
                        ' The constrained preview is given only the elements being moved.
                        result.Figures = _ExtraTools.GetMoveConstrainedActionDrawFigures(_ElementsToMove, _MouseDownPoint, currentPoint)
                        Me.ActionDraw(vdAction, result.Figures.ToArray)
                    ElseIf TypeOf _MouseDownPoint.TopMostElement Is Skylight Then
                        Dim SelSkLight As Skylight = CType(_MouseDownPoint.TopMostElement, Skylight)
                        If SelSkLight.Roof IsNot Nothing Then
                            Dim Figures = Tools.RoofTool.GetMoveSkylightPreview(_vd, _MouseDownPoint, currentPoint, SelSkLight)
                            Me.ActionDraw(vdAction, Figures.ToArray)
                        ElseIf SelSkLight.Slab IsNot Nothing Then
                            Dim Figures = Tools.SlabTool.GetMoveSkylightPreview(_vd, _MouseDownPoint, currentPoint, SelSkLight)
                            Me.ActionDraw(vdAction, Figures.ToArray)
                        End If
                    ElseIf (TypeOf _MouseDownPoint.TopMostElement Is Room) Then
                        result.Figures = Tools.RoomTool.GetMovePreview(_vd, _MouseDownPoint, currentPoint, CType(_MouseDownPoint.TopMostElement, Room))
                        Me.ActionDraw(vdAction, result.Figures.ToArray)
                    Else
                        ' result.Figures points at the same list, so the returned figures are the
                        ' outlines after they are shifted below.
                        result.Figures = _MovePreviewOutlines

                        For Each fig In _MovePreviewOutlines
                            fig.Transformby(moveMatrix)
                        Next
                        Me.ActionDraw(vdAction, _MovePreviewOutlines.ToArray)
                    End If
                    _PrevMovePoint = currentPoint.TogPoint
                    arrow = CursorType.Move
                Case ActionType.MovingGripPoint
                    arrow = CursorType.GripPointWhite

                    ' The grip preview uses only the first selected element; with an empty
                    ' selection nothing is drawn.
                    If (_Building.ActiveFloor.Selection.Count > 0) Then
                        result.Figures.AddRange(MovingGripActionFigures(_Building.ActiveFloor.Selection(0), currentPoint))
                    End If

                    Me.ActionDraw(vdAction, result.Figures.ToArray)
            End Select
            Me.SetCursor(arrow)
            ' The snapped current point is returned along with any preview figures.
            result.Point = currentPoint

            Return result
        End Function

#End Region

    End Class
End Namespace
