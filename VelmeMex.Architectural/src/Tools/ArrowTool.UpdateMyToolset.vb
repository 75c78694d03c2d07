' Turns a toolset state change into edits on the elements selected on the active floor. For each
' selected element it picks a change builder by the current toolset's name and adds the
' UndoableChange objects it returns to one list. The list is then raised as a single
' ModifyElementsCommand through the UndoableCommand event. It reads the shared fields _Building,
' _currentToolset, _ExtraTools and _Strings.
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Undo
Imports VelmeMex.WindowsForms.Toolsets

Namespace Tools

    Partial Public Class ArrowTool
        Implements ITool

#Region "Events"

#End Region

#Region "Variables"

#End Region

#Region "Methods"

        Public Sub UpdateMyToolset(toolkey As String, e As ToolStateChangedEventArgs) Implements ITool.UpdateMyToolset
            Dim changes As New List(Of UndoableChange)
            Dim el As Elements.Element
            For Each el In _Building.ActiveFloor.Selection
                ' The toolset name is lowered with the invariant culture, so the match ignores
                ' case; for example "WallTools" matches "walltools". The branch is chosen again
                ' for each element, though it does not depend on the element.
                Select Case _currentToolset.Name.ToLowerInvariant
                    Case "walltools"
                        ' DirectCast throws InvalidCastException if a selected element is not a
                        ' Wall, so single-type toolsets need every selected element to be of that
                        ' toolset's type.
                        changes.AddRange(WallTool.GetWallToolChanges(_currentToolset, toolkey, e, DirectCast(el, Wall), _ExtraTools.ToolProperties.SimpleConstructionAndOpeningTypes))
                    Case "doortools"
                        changes.AddRange(DoorTool.GetDoorToolChanges(_currentToolset, toolkey, e, DirectCast(el, Door)))
                    Case "windowtools"
                        changes.AddRange(WindowTool.GetWindowToolChanges(_currentToolset, toolkey, e, DirectCast(el, Window)))
                    Case "texttools"
                        changes.AddRange(TextTool.GetTextToolChanges(_currentToolset, toolkey, e, DirectCast(el, Elements.Text)))
                    Case "annotationtools"
                        changes.AddRange(AnnotationTool.GetChanges(_currentToolset, toolkey, e, DirectCast(el, Annotation)))
                    Case "roomtools"
                        changes.AddRange(RoomTool.GetChanges(_currentToolset, toolkey, e, DirectCast(el, Room)))
                    Case "rooftools"
                        changes.AddRange(RoofTool.GetChanges(_currentToolset, toolkey, e, DirectCast(el, Roof)))
                    Case "slabtools"
                        changes.AddRange(SlabTool.GetChanges(_currentToolset, toolkey, e, DirectCast(el, Slab)))
                    Case "columntools"
                        changes.AddRange(Columns.ColumnTool.GetChanges(_currentToolset, toolkey, e, DirectCast(el, Column)))
                    Case "beamtools"
                        changes.AddRange(Tools.Beams.BeamTool.GetChanges(_currentToolset, toolkey, e, DirectCast(el, Beam)))
                    Case "multitools"
                        ' Select Case True runs the first Case whose test is True; selected
                        ' elements that are not a Wall, Door or Window add no changes here.
                        Select Case True
                            Case TypeOf el Is Wall
                                changes.AddRange(WallTool.GetWallToolChanges(_currentToolset, toolkey, e, DirectCast(el, Wall), _ExtraTools.ToolProperties.SimpleConstructionAndOpeningTypes))
                            Case TypeOf el Is Door
                                changes.AddRange(DoorTool.GetDoorToolChanges(_currentToolset, toolkey, e, DirectCast(el, Door)))
                            Case TypeOf el Is Window
                                changes.AddRange(WindowTool.GetWindowToolChanges(_currentToolset, toolkey, e, DirectCast(el, Window)))
                        End Select
                    Case Else
                        ' Any other toolset name passes the element uncast to
                        ' _ExtraTools.GetChanges.
                        changes.AddRange(_ExtraTools.GetChanges(_currentToolset, toolkey, e, el))
                End Select
            Next el
            ' Changes from all selected elements go into one command, so they are undone together;
            ' an empty list, for example with nothing selected, raises no command.
            If changes.Count > 0 Then
                RaiseEvent UndoableCommand(New UndoCommands.ModifyElementsCommand(changes, _Strings.LocalizedString("ModifyElements"), Nothing))
            End If
        End Sub

#End Region

    End Class

End Namespace
