' Deletes a floor as one undoable command that also removes the floor's rooms and strips
' under-floor heating from pipe routes with circuits on that floor. It also defines a manifold
' tool subclass that supplies its own PipeTool.
Imports VelmeMex.Architectural
Imports VelmeMex.Architectural.UndoCommands
Imports System.Data
Imports System.Windows.Forms
Imports VelmeMex.Undo
Imports VectorDraw.Render
Imports VectorDraw.Professional.Control
Imports VelmeMex.Architectural.UI
Imports VelmeMex.Windows.Forms
Imports VectorDraw.Geometry
Imports VelmeMex.Geometry
Imports VelmeMex.Piping.Tools
Imports VelmeMex.Air
Imports VelmeMex.Serialization
Imports VelmeMex.Piping
Imports VelmeMex.Piping.UI
Imports VelmeMex.Piping.UndoCommands
Imports VelmeMex.Heating.Elements
Imports VelmeMex.Units
Imports VelmeMex.DataStructures

Namespace Tools

    Partial Public Class HeatingExtraTools
        Implements Architectural.Tools.IEditingTools

        Public Sub DeleteFloor(sender As Object, e As EventArgs)
            ' The floor is read from SelectedFloor once, and every later filter compares against
            ' cmd.Floor so that all changes target the same floor.
            Dim cmd As New DeleteFloorCommand(_project.Building, SelectedFloor, Applications.SimpleLocalization.L("Delete floor", "Διαγραφή ορόφου"))
            For Each r As Room In _project.Rooms.Where(Function(room) room.ArchRoom.Floor Is cmd.Floor)
                ' Room removals go into the same command's Changes, so undoing the deletion brings
                ' the rooms back with the floor.
                cmd.Changes.Add(UndoableChange.RemoveFromList(r, _project.Rooms))
            Next
            ' Only routes with at least one under-floor circuit on this floor qualify, and each
            ' change DeUnderFloorHeat yields for such a route is appended.
            For Each pr As PipeRoute In _project.PipeRoutes.OfType(Of PipeRoute)().Where(Function(r) r.UnderFloorCircuits.Any(
                                                                                                     Function(uf) uf.Floor Is cmd.Floor))
                For Each c As UndoableChange In pr.DeUnderFloorHeat
                    cmd.Changes.Add(c)
                Next
            Next
            ' Nothing is modified in this method; the assembled command is only passed out through
            ' the UndoableCommand event.
            RaiseEvent UndoableCommand(cmd)
        End Sub

    End Class

    Public Class ManifoldTool
        Inherits VelmeMex.Piping.Tools.ManifoldTool

        Public Sub New()

        End Sub

        Public Sub New(vd As VectorDrawBaseControl, project As IProjectWithPiping,
                       statusLabel As System.Windows.Forms.Label, manifoldType As Type,
                       flatManager As FlatManager)
            MyBase.New(vd, project, statusLabel, manifoldType, flatManager)
        End Sub

        Protected Overrides Function GetPipeTool() As VelmeMex.Piping.Tools.PipeTool
            ' Returns a new PipeTool instance on every call.
            Return New PipeTool()
        End Function


    End Class

End Namespace
