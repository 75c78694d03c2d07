' Shows the accessories dialog for a pipe-connectable element and turns the result into one
' undoable command. Each edited accessory list is cleared and refilled. Where a pipe hangs on the
' edited port, the pipe's matching end is moved to the port point. All of this is recorded as
' UndoableChange entries held by the returned ArchElementCommand, and a cancelled dialog returns
' Nothing without recording anything.
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Architectural.UndoCommands
Imports VelmeMex.Piping.Elements
Imports VelmeMex.Piping.Products.ElementAccessories

Namespace UI
    Public Class Util

    ''' <summary>
    ''' Edits ThermalDevice's accessories
    ''' </summary>
    ''' <returns>Undoable command</returns>
    Public Shared Function EditElementAccessories(project As IProjectWithPiping, vdControl3D As VectorDraw.Professional.Control.VectorDrawBaseControl, element As IPipeConnectableElement, Optional selectedLink As PipeLink = Nothing) As ArchElementCommand
      ' The matrix stays Nothing when no 3D control is passed, and the dialog receives it either
      ' way.
      Dim viewMatrix As VectorDraw.Geometry.Matrix = Nothing
      If vdControl3D IsNot Nothing Then viewMatrix = vdControl3D.ActiveDocument.World2ViewMatrix
      Using form = New frmElementAccessories(project, element, selectedLink, viewMatrix)
        If form.ShowDialog <> DialogResult.OK Then Return Nothing
        Dim changes As New List(Of Undo.UndoableChange)
        'El cambio siguiente garantiza que se reconstruya el puerto con su selección
        Dim e As Element = element
        changes.Add(New Undo.UndoableChange(e, "Name", e.Name, e.Name))
        For Each elAcce In form.GetNewAccessories
          ' Clearing before adding leaves the list holding exactly the dialog's accessories,
          ' rather than the dialog's accessories appended to the old ones.
          changes.AddRange(Undo.UndoableChange.ClearListChanges(elAcce.Key.Accessories))
          changes.AddRange(Undo.UndoableChange.AddRangeChanges(elAcce.Key.Accessories, elAcce.Value))
          'La siguente sección es para fijar start/end point del pipe, porque dsp.exe lo escalaría al portOnElement si existe.
          'Se trata de apur apuntar el ConnectionPipe al lastUnpluggedPort  
          Dim pl As PipeLink = element.PipeLinks.GetLinkByElementPort(elAcce.Key.PortOnElement)
          Dim pipe = If(pl Is Nothing, Nothing, pl.Pipe)
          If pipe IsNot Nothing Then
            ' This is the same no-op name change as the one recorded for the element, here placing
            ' the pipe in the command as well.
            changes.Add(New Undo.UndoableChange(pipe, "Name", pipe.Name, pipe.Name))
            Dim startPoint = elAcce.Value.ElementPort.Point
            ' The start point defaults to the element port; when the link's Element also takes
            ' accessories, the last unplugged port is used instead.
            If TypeOf pl.Element Is IPipeConnectableWithAccessories Then startPoint = elAcce.Value.LastUnpluggedPort.Point
            If TypeOf element Is IPipeConnectableWithAccessories Then
              ' Only the pipe end whose element is the edited one is treated as From; any other
              ' case rewrites the To end.
              If pipe.FromElement Is element Then
                changes.Add(New Undo.UndoableChange(pipe.FromPoint, "X", startPoint.X, pipe.FromPoint.X))
                changes.Add(New Undo.UndoableChange(pipe.FromPoint, "Y", startPoint.Y, pipe.FromPoint.Y))
                ' Stored Z is relative to the pipe's floor, so a port at Z 3.5 on a floor at
                ' elevation 3.0 gives 0.5.
                changes.Add(New Undo.UndoableChange(pipe.FromPoint, "Z", startPoint.Z - pipe.Floor.Elevation, pipe.FromPoint.Z))
              Else
                changes.Add(New Undo.UndoableChange(pipe.ToPoint, "X", startPoint.X, pipe.ToPoint.X))
                changes.Add(New Undo.UndoableChange(pipe.ToPoint, "Y", startPoint.Y, pipe.ToPoint.Y))
                changes.Add(New Undo.UndoableChange(pipe.ToPoint, "Z", startPoint.Z - pipe.Floor.Elevation, pipe.ToPoint.Z))
              End If
            End If

          End If
        Next
        Return New ArchElementCommand(changes)
      End Using
    End Function

  End Class
End Namespace
