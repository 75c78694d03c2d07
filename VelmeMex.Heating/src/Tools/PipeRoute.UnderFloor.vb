Imports VelmeMex.Undo

Namespace Elements
    Partial Public Class PipeRoute

        ''' <summary>
        ''' The changes that take the underfloor heating off this route: its hot-water pipes that
        ''' connect underfloor circuits leave the building, and the route leaves the project. Pipes
        ''' or a route that are already gone add no change. Nothing is done here; the caller puts
        ''' the changes into one command.
        ''' </summary>
        Public Function DeUnderFloorHeat() As List(Of UndoableChange)
            Dim changes As New List(Of UndoableChange)
            Dim p = HeatingProject
            If p Is Nothing Then Return changes
            For Each pipe In GetPipes(Piping.Elements.PipeRunningFluid.HotWater)
                If pipe.ConnectsUnderFloorCircuit AndAlso p.Building.Elements.Contains(pipe) Then
                    changes.Add(UndoableChange.RemoveFromList(pipe, p.Building.Elements, Nothing, "", -1))
                End If
            Next
            If p.PipeRoutes.Contains(Me) Then
                changes.Add(UndoableChange.RemoveFromList(Me, p.PipeRoutes, Nothing, "", -1))
            End If
            Return changes
        End Function

    End Class
End Namespace
