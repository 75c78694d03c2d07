' Routes named tool commands to actions on the active floor's current selection. These actions are
' construction and opening type edits, clipboard cut/copy/paste, locking, move and rotate through
' modeless forms, mirroring, tabular and polar arrays through modal dialogs, and alignment and
' distribution. Most branches build an Undo.Command or ArchElementCommand and hand it to listeners
' through the UndoableCommand event. Nearly every branch reads _Building.ActiveFloor.Selection at
' the moment it runs. The move and rotate branches also write the shared _currentAction,
' pointInputAcceptor and _currentActionParameters fields when their forms ask for a point.
Imports VelmeMex.Architectural.UI
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.TSystem
Imports VelmeMex.Undo
Imports VelmeMex.Geometry
Imports VelmeMex.WindowsForms
Imports VelmeMex.WindowsForms.ToolSets
Imports VelmeMex.DataTypes
Imports VelmeMex.Architectural.UndoCommands
Imports VelmeMex.Architectural.Tools.Columns
Imports VelmeMex.Architectural.Tools.Beams

Namespace Tools
Partial Public Class ArrowTool
    Implements ITool

#Region "Events"

    ' / <summary>Event signalling that an undo/redo-able action has completed.</summary>

#End Region


    ''' <summary>
    ''' Each read builds a new Mover from _ExtraTools, _Strings and document, so no Mover state
    ''' carries over from one command to the next.
    ''' </summary>
    Private ReadOnly Property Mover() As Mover
        Get
            Return New Mover(_ExtraTools, _Strings, document)
        End Get
    End Property

    ''' <summary>
    ''' The command name is lower-cased with ToLowerInvariant, so matching ignores case. A name that
    ''' matches no Case does nothing, and only the paste branch reads arg.
    ''' </summary>
    Public Sub Action(ByVal cmd As String, ByVal arg As Object) Implements ITool.Action

        Select Case cmd.ToLowerInvariant

            Case "selectandfocuselementbyname"
                ' Only forwards the request to listeners as a GenericEvent. Nothing is selected or
                ' focused here.
                RaiseEvent GenericEvent("SelectAndFocusElementByName", Nothing)

            Case "makeblock"
                ' The block tool gets the same view, building, status label and extra tools, and
                ' does its own work in MakeBlock.
                Dim b As New BlockTool(_vd, _Building, _StatusLabel, _ExtraTools)
                b.MakeBlock()

            Case "insertwallvertex"


            Case "editwallcontypes"
                ' With an empty selection the command does nothing. Otherwise only the first
                ' selected element is edited, and it must be a Wall for the assignment below to
                ' succeed.
                If _Building.ActiveFloor.Selection.Count = 0 Then Exit Sub
                Dim w As Wall = _Building.ActiveFloor.Selection(0)
                ' Walls, windows and doors also pass the SimpleConstructionAndOpeningTypes
                ' setting; columns, slabs, roofs and beams do not. If the call returns Nothing, no
                ' undo entry is raised and the ribbon is not refreshed.
                Dim undo As Undo.Command = WallTool.ChangeConType(w, _Building, Units, _language, _ExtraTools.ToolProperties.SimpleConstructionAndOpeningTypes)
                If undo IsNot Nothing Then
                    RaiseEvent UndoableCommand(undo)
                    ' Refreshes the first ribbon tab after a type change has been raised.
                    RaiseEvent UpdateVisualisedToolset(Toolset.Ribbon.Tabs(0), True)
                End If

            Case "editcolumncontypes"
                If _Building.ActiveFloor.Selection.Count = 0 Then Exit Sub
                ' Same pattern as walls: the first selected element must be a Column.
                Dim c As Column = _Building.ActiveFloor.Selection(0)
                Dim undo As Undo.Command = ColumnTool.ChangeConType(c, _Building, Units, _language)
                If undo IsNot Nothing Then
                    RaiseEvent UndoableCommand(undo)
                    RaiseEvent UpdateVisualisedToolset(Toolset.Ribbon.Tabs(0), True)
                End If

            Case "editslabcontypes"
                If _Building.ActiveFloor.Selection.Count = 0 Then Exit Sub
                ' The first selected element must be a Slab.
                Dim s As Slab = _Building.ActiveFloor.Selection(0)
                Dim undo As Undo.Command = SlabTool.ChangeConType(s, _Building, Units, _language)
                If undo IsNot Nothing Then
                    RaiseEvent UndoableCommand(undo)
                    RaiseEvent UpdateVisualisedToolset(Toolset.Ribbon.Tabs(0), True)
                End If
            Case "editroofcontypes"
                If _Building.ActiveFloor.Selection.Count = 0 Then Exit Sub
                ' The first selected element must be a Roof.
                Dim r As Roof = _Building.ActiveFloor.Selection(0)
                Dim undo As Undo.Command = RoofTool.ChangeConType(r, _Building, Units, _language)
                If undo IsNot Nothing Then
                    RaiseEvent UndoableCommand(undo)
                    RaiseEvent UpdateVisualisedToolset(Toolset.Ribbon.Tabs(0), True)
                End If
            Case "editbeamcontypes"
                If _Building.ActiveFloor.Selection.Count = 0 Then Exit Sub
                ' The first selected element must be a Beam.
                Dim b As Beam = _Building.ActiveFloor.Selection(0)
                Dim undo As Undo.Command = BeamTool.ChangeConType(b, _Building, Units, _language)
                If undo IsNot Nothing Then
                    RaiseEvent UndoableCommand(undo)
                    RaiseEvent UpdateVisualisedToolset(Toolset.Ribbon.Tabs(0), True)
                End If
            Case "editwindowtypes"
                If _Building.ActiveFloor.Selection.Count = 0 Then Exit Sub
                ' The first selected element must be a Window.
                Dim w As Window = _Building.ActiveFloor.Selection(0)
                Dim undo As Undo.Command = WindowTool.ChangeWindowType(w, _Building, Units, _language, _ExtraTools.ToolProperties.SimpleConstructionAndOpeningTypes)
                If undo IsNot Nothing Then
                    RaiseEvent UndoableCommand(undo)
                    RaiseEvent UpdateVisualisedToolset(Toolset.Ribbon.Tabs(0), True)
                End If
            Case "editdoortypes"
                If _Building.ActiveFloor.Selection.Count = 0 Then Exit Sub
                ' The first selected element must be a Door.
                Dim d As Door = _Building.ActiveFloor.Selection(0)
                Dim undo As Undo.Command = DoorTool.ChangeDoorType(d, _Building, Units, _language, _ExtraTools.ToolProperties.SimpleConstructionAndOpeningTypes)
                If undo IsNot Nothing Then
                    RaiseEvent UndoableCommand(undo)
                    RaiseEvent UpdateVisualisedToolset(Toolset.Ribbon.Tabs(0), True)
                End If


            Case "cut"
                ' Cut exits silently when the selection cannot be copied, while copy reports the
                ' reason on the status label.
                If Not CanCopySelection() Then Exit Sub
                ' The insertion point is the VectorDraw action manager's current ortho point, so
                ' the active layout's ActiveAction must be an ActionManager.
                Dim insertionPoint As New Point(DirectCast(document.ActiveLayOut.ActiveAction, VectorDraw.Professional.Actions.ActionManager).OrthoPoint)
                ' The True argument makes this a cut; copy passes False. Only the cut result is
                ' raised as an undoable command.
                Dim cutCommand As ArchElementCommand = Copier.Copy(_Building, _Building.ActiveFloor.Selection, _ExtraTools, True, insertionPoint)
                If cutCommand IsNot Nothing Then
                    ' Redraw of the drawing and of grips is switched off on the command before it
                    ' is raised.
                    cutCommand.RedrawVD = False
                    cutCommand.RedrawGrips = False
                    RaiseEvent UndoableCommand(cutCommand)
                    ' Passing an empty list with ReplaceCurrentSelection clears the selection once
                    ' the cut has been raised.
                    _Building.ActiveFloor.SetSelected(New List(Of Element), Elements.SelectionModifier.ReplaceCurrentSelection, True)
                End If
            Case "copy"
                ' Copyability is checked before emptiness, so a selection that fails
                ' CanCopySelection shows CannotCopySelection even when it is also empty.
                If Not CanCopySelection() Then
                    _StatusLabel.Text = _Strings.LocalizedString("CannotCopySelection")
                    Exit Sub
                End If
                If _Building.ActiveFloor.Selection.Count = 0 Then
                    _StatusLabel.Text = _Strings.LocalizedString("NothingToCopy")
                    Exit Sub
                End If
                Dim insertionPoint As New Point(DirectCast(document.ActiveLayOut.ActiveAction, VectorDraw.Professional.Actions.ActionManager).OrthoPoint)
                ' The result of Copier.Copy is not used, so copying adds no undo entry.
                Copier.Copy(_Building, _Building.ActiveFloor.Selection, _ExtraTools, False, insertionPoint)
                ' The selection count is merged into the localized message. For example, three
                ' selected elements give "3" as the merged value.
                _StatusLabel.Text = Merge(_Strings.LocalizedString("SelectionCopied"), _Building.ActiveFloor.Selection.Count.ToString)
                RaiseEvent UpdateVisualisedToolset(Toolset.Ribbon.Tabs(0), True)

            Case "paste"
                Dim sw As Stopwatch = Stopwatch.StartNew
                sw.Start()
                ' Without clipboard data the paste ends here and nothing changes.
                If Not HaveDataForPaste() Then Exit Sub
                Dim t1 As Double = sw.Elapsed.TotalMilliseconds
                Dim markerPosition As Point = Nothing
                ' arg is used only when it is a Point. Otherwise GetPasteCommand receives Nothing
                ' as the marker position.
                If arg IsNot Nothing AndAlso TypeOf arg Is Point Then markerPosition = DirectCast(arg, Point)
                Dim pasteCommand As ArchElementCommand = Copier.GetPasteCommand(_Building, _ExtraTools, markerPosition)
                Dim t2 As Double = sw.Elapsed.TotalMilliseconds
                If pasteCommand IsNot Nothing Then
                    pasteCommand.RedrawVD = False
                    ' Besides the redraw flags that cut also sets, paste turns on NoResketch.
                    pasteCommand.NoResketch = True
                    pasteCommand.RedrawGrips = False
                    RaiseEvent UndoableCommand(pasteCommand)
                    ' Post-paste actions run only after the paste command has been raised.
                    _ExtraTools.PostPasteActions()
                    ' The pasted elements from ElementsAdded replace the previous selection.
                    _Building.ActiveFloor.SetSelected(pasteCommand.ElementsAdded, Elements.SelectionModifier.ReplaceCurrentSelection, True)
                End If
                Dim t3 As Double = sw.Elapsed.TotalMilliseconds
            Case "lock"
                Dim undoableChanges As New List(Of UndoableChange)
                ' Each selected element gets one UndoableChange on its Locked property, built with
                ' the values True and False. An empty selection still yields a command with zero
                ' changes.
                For Each e As Element In _Building.ActiveFloor.Selection
                    undoableChanges.Add(New UndoableChange(e, "Locked", True, False))
                Next

                ' The description joins the localized "Lock" text, the count and the localized
                ' "Elements" text. For example, four elements put "4" between the two strings,
                ' with only the spacing those strings carry.
                Dim lockCommand As New ArchElementCommand(undoableChanges, _Strings.LocalizedString("Lock") & undoableChanges.Count & _Strings.LocalizedString("Elements"))
                ' The selection is cleared before the lock command is raised.
                _Building.ActiveFloor.SetSelected(Nothing, Elements.SelectionModifier.ReplaceCurrentSelection, True)
                RaiseEvent UndoableCommand(lockCommand)

            Case "move"
                ' CanModify receives the message to show when the selection cannot be moved.
                If Not CanModify(_Strings.LocalizedString("SelectionCannotBeMoved")) Then Exit Sub
                ' When the form delivers parameters, the preview is cleared first. A move command
                ' is then built from FromPoint to ToPoint over whatever is selected at that time.
                Dim receive As New Action(Of DisplacementParameters)(Sub(parameters As DisplacementParameters)
                                                                         RaiseEvent SketchAsPreview(New List(Of Element))
                                                                         Dim c As ArchElementCommand = Mover.GetMovedPointCommand(_Building.ActiveFloor.Selection,
                                                                               New aPoint(parameters.FromPoint), New aPoint(parameters.ToPoint))
                                                                         RaiseEvent UndoableCommand(c)
                                                                     End Sub)

                ' The form calls this to start or stop point picking. A Nothing acceptor sets
                ' ActionType.None, any other acceptor sets SelectPoint, and the requested point
                ' type is kept in _currentActionParameters.
                Dim pointRequested As New Action(Of String, IPointInputAcceptor)(Sub(pointType As String, pointAcceptor As IPointInputAcceptor)
                                                                                     If pointAcceptor Is Nothing Then
                                                                                         _currentAction = ActionType.None
                                                                                     Else
                                                                                         _currentAction = ActionType.SelectPoint
                                                                                     End If
                                                                                     pointInputAcceptor = pointAcceptor
                                                                                     _currentActionParameters = pointType
                                                                                 End Sub)
                Dim f As New UI.frmGetDisplacementParameters(_language, _Building.ActiveFloor.Selection,
                    AddressOf PreviewMove_Handler, receive, pointRequested)
                ' Show is modeless, so Action returns at once, and the move arrives later through
                ' the receive callback.
                f.Show()

            Case "rotate"
                If Not CanModify(_Strings.LocalizedString("SelectionCannotBeRotated")) Then Exit Sub
                ' Confirmed rotation parameters go straight to RotateSelection.
                Dim receive As New Action(Of RotationParameters)(AddressOf RotateSelection)
                ' Unlike the move callback, this one does not store the point type.
                Dim pointRequested As New Action(Of String, IPointInputAcceptor)(Sub(pointType As String, pointAcceptor As IPointInputAcceptor)
                                                                                     If pointAcceptor Is Nothing Then
                                                                                         _currentAction = ActionType.None
                                                                                     Else
                                                                                         _currentAction = ActionType.SelectPoint
                                                                                     End If
                                                                                     pointInputAcceptor = pointAcceptor
                                                                                 End Sub)
                Dim f As New UI.frmGetRotationParameters(_language, _Building.ActiveFloor.Selection,
                                           AddressOf PreviewRotation_Handler, receive, pointRequested)
                f.Show()

            Case "mirroronverticalaxis"
                If Not CanModify(_Strings.LocalizedString("SelectionCannotBeMirrored")) Then Exit Sub
                ' A new Mirror is built for each command, and the same CanModify gate and message
                ' are shared with the horizontal case.
                RaiseEvent UndoableCommand(New Mirror(_ExtraTools).GetMirrorCommand(
                                            _Building.ActiveFloor.Selection, Mirror.AxisType.Vertical))

            Case "mirroronhorizontalaxis"
                If Not CanModify(_Strings.LocalizedString("SelectionCannotBeMirrored")) Then Exit Sub
                RaiseEvent UndoableCommand(New Mirror(_ExtraTools).GetMirrorCommand(
                                            _Building.ActiveFloor.Selection, Mirror.AxisType.Horizontal))

            Case "arraytabular"

                ' The dialog starts from default array parameters that _ExtraTools derives from
                ' the current selection.
                Dim af As New UI.frmGetArrayParameters(Me._language, UI.frmGetArrayParameters.ViewType.Tabular,
                    _ExtraTools.GetArrayCommandDefaultParameters(_Building.ActiveFloor.Selection))
                AddHandler af.PreviewModificationsTabular, AddressOf PreviewArrayTabular_Handler
                AddHandler af.PreviewFlagChanged, AddressOf PreviewFlagChanged_Handler
                Dim dr As DialogResult = DialogResult.OK
                ' Inside unit tests the dialog is not shown and dr stays OK, so the array is built
                ' from the form's initial TabularParameters.
                If Not UnitTestsUtil.InUnitTests Then dr = af.ShowDialog()
                ' The preview is cleared whether the dialog was confirmed or cancelled.
                RaiseEvent SketchAsPreview(New List(Of Element))
                If dr = DialogResult.OK Then
                    Dim undoableChanges As New List(Of UndoableChange)
                    For Each e As Element In _Building.ActiveFloor.Selection
                        ' Changes for every selected element are gathered into one
                        ' ArchElementCommand, so a single undo reverts the whole array.
                        Dim addChanges As List(Of UndoableChange) = GetArrayTabularChanges(e, af.TabularParameters)
                        undoableChanges.AddRange(addChanges)
                    Next

                    Dim arrayCommand As New ArchElementCommand(undoableChanges, "Array tabular")
                    RaiseEvent UndoableCommand(arrayCommand)
                End If
                ' Handlers are removed and the form disposed on both the OK and the cancel path.
                RemoveHandler af.PreviewModificationsTabular, AddressOf PreviewArrayTabular_Handler
                RemoveHandler af.PreviewFlagChanged, AddressOf PreviewFlagChanged_Handler
                af.Dispose()
            Case "arraypolar"
                Dim af As New UI.frmGetArrayParameters(Me._language, UI.frmGetArrayParameters.ViewType.Polar,
                        _ExtraTools.GetArrayCommandDefaultParameters(_Building.ActiveFloor.Selection))
                AddHandler af.PreviewModificationsPolar, AddressOf PreviewArrayPolar_Handler
                AddHandler af.PreviewFlagChanged, AddressOf PreviewFlagChanged_Handler
                ' Unlike the tabular case, the polar dialog is always shown, with no unit-test
                ' bypass.
                Dim dr As DialogResult = af.ShowDialog()
                RaiseEvent SketchAsPreview(New List(Of Element))
                If dr = DialogResult.OK Then
                    Dim undoableChanges As New List(Of UndoableChange)
                    For Each e As Element In _Building.ActiveFloor.Selection
                        ' Each selected element contributes its polar copies to one combined list,
                        ' which becomes a single undoable command.
                        Dim addChanges As List(Of UndoableChange) = GetArrayPolarChanges(e, af.PolarParameters)
                        undoableChanges.AddRange(addChanges)
                    Next
                    Dim arrayCommand As New ArchElementCommand(undoableChanges, "Array polar")
                    RaiseEvent UndoableCommand(arrayCommand)
                End If
                RemoveHandler af.PreviewModificationsPolar, AddressOf PreviewArrayPolar_Handler
                RemoveHandler af.PreviewFlagChanged, AddressOf PreviewFlagChanged_Handler
                af.Dispose()


            Case "horizontalalignleft"
                ' Each alignment and distribution case uses a fresh Mover over the current
                ' selection, and raises whatever command it returns without checking it.
                RaiseEvent UndoableCommand(Me.Mover.HorizontalAlignLeft(_Building.ActiveFloor.Selection))
            Case "horizontalaligncenter"
                RaiseEvent UndoableCommand(Me.Mover.HorizontalAlignCenter(_Building.ActiveFloor.Selection))
            Case "horizontalalignright"
                RaiseEvent UndoableCommand(Me.Mover.HorizontalAlignRight(_Building.ActiveFloor.Selection))
            Case "verticalaligntop"
                RaiseEvent UndoableCommand(Me.Mover.VerticalAlignTop(_Building.ActiveFloor.Selection))
            Case "verticalaligncenter"
                RaiseEvent UndoableCommand(Me.Mover.VerticalAlignCenter(_Building.ActiveFloor.Selection))
            Case "verticalalignbottom"
                RaiseEvent UndoableCommand(Me.Mover.VerticalAlignBottom(_Building.ActiveFloor.Selection))
            Case "verticaldistributetop"
                RaiseEvent UndoableCommand(Me.Mover.VerticalDistributeTop(_Building.ActiveFloor.Selection))
            Case "verticaldistributecenter"
                RaiseEvent UndoableCommand(Me.Mover.VerticalDistributeCenter(_Building.ActiveFloor.Selection))
            Case "verticaldistributebottom"
                RaiseEvent UndoableCommand(Me.Mover.VerticalDistributeBottom(_Building.ActiveFloor.Selection))
            Case "horizontaldistributeleft"
                RaiseEvent UndoableCommand(Me.Mover.HorizontalDistributeLeft(_Building.ActiveFloor.Selection))
            Case "horizontaldistributecenter"
                RaiseEvent UndoableCommand(Me.Mover.HorizontalDistributeCenter(_Building.ActiveFloor.Selection))
            Case "horizontaldistributeright"
                RaiseEvent UndoableCommand(Me.Mover.HorizontalDistributeRight(_Building.ActiveFloor.Selection))
        End Select

    End Sub

End Class
End Namespace
