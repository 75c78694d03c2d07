' Opens the accessories dialog for a connection pipe and, if the user confirms, packs the edited
' accessory sets into one undoable command that it returns without running. For each pipe link the
' dialog gives back, the link's accessory list is cleared and refilled with the new set. When the
' link belongs to the pipe's start or end element, that pipe endpoint is also recorded against the
' accessory set's last unplugged port.
Imports VelmeMex.Undo


Namespace Tools
Public Class PipeAccessoriesEditor


    Public Shared Function EditPipeAccessories(ByVal pipe As Elements.ConnectionPipe, Optional ByVal ViewMatrix As VectorDraw.Geometry.Matrix = Nothing) As Architectural.UndoCommands.ArchElementCommand
        ' The Using block disposes the dialog on every path, including the early return on cancel.
        Using frm As New UI.frmElementAccessories(pipe.Project, pipe, Nothing, ViewMatrix)

            ' Any result other than OK returns Nothing, so callers must handle a missing command.
            If frm.ShowDialog <> Windows.Forms.DialogResult.OK Then Return Nothing

            Dim changes As New List(Of Undo.UndoableChange)
            ' Old and new names are equal, so this change only draws the pipe itself into the
            ' command.
            changes.Add(New Undo.UndoableChange(pipe, "Name", pipe.Name, pipe.Name))

            For Each kvp As KeyValuePair(Of Elements.PipeLink, Products.ElementAccessories.PipeAccessoryCollection) In frm.GetNewAccessories
                ' Links on other elements get only the accessory replacement below, with no
                ' endpoint move.
                If kvp.Key.Element Is pipe.FromIPipeConnectable Then 'change also element's name 
                    changes.Add(New Undo.UndoableChange(pipe.FromElement, "Name", pipe.FromElement.Name, pipe.FromElement.Name))
                    If pipe.FromIPipeConnectableWithAccessories IsNot Nothing Then
                        changes.Add(New Undo.UndoableChange(pipe.FromPoint, "X", kvp.Value.LastUnpluggedPort.Point.X, pipe.FromPoint.X))
                        changes.Add(New Undo.UndoableChange(pipe.FromPoint, "Y", kvp.Value.LastUnpluggedPort.Point.Y, pipe.FromPoint.Y))
                        ' Z is stored relative to the floor: a port at Z 3.2 on a floor at
                        ' elevation 3.0 gives 0.2.
                        changes.Add(New Undo.UndoableChange(pipe.FromPoint, "Z", kvp.Value.LastUnpluggedPort.Point.Z - pipe.Floor.Elevation, pipe.FromPoint.Z))
                    End If
                ElseIf kvp.Key.Element Is pipe.ToIPipeConnectable Then 'change also element's name 
                    changes.Add(New Undo.UndoableChange(pipe.ToElement, "Name", pipe.ToElement.Name, pipe.ToElement.Name))
                    If pipe.ToIPipeConnectableWithAccessories IsNot Nothing Then
                        changes.Add(New Undo.UndoableChange(pipe.ToPoint, "X", kvp.Value.LastUnpluggedPort.Point.X, pipe.ToPoint.X))
                        changes.Add(New Undo.UndoableChange(pipe.ToPoint, "Y", kvp.Value.LastUnpluggedPort.Point.Y, pipe.ToPoint.Y))
                        changes.Add(New Undo.UndoableChange(pipe.ToPoint, "Z", kvp.Value.LastUnpluggedPort.Point.Z - pipe.Floor.Elevation, pipe.ToPoint.Z))
                    End If
                End If

                ' Clearing comes before adding so the list ends up holding exactly the dialog's
                ' set, with no leftover accessories.
                changes.AddRange(UndoableChange.ClearListChanges(kvp.Key.Accessories))
                changes.AddRange(UndoableChange.AddRangeChanges(kvp.Key.Accessories, kvp.Value))
            Next
            Dim cmd As New Architectural.UndoCommands.ArchElementCommand(changes)
            cmd.ExtraElementsToResketch.Add(pipe)
            Return cmd
        End Using
    End Function

End Class
End Namespace
