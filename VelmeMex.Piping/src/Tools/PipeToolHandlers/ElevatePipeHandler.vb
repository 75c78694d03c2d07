' Implements the pipe tool's elevation action. A mouse-up on a pipe opens a dialog for a new
' elevation. The pipe, optionally its twin, and its end fittings are then moved to that elevation
' as one undoable command. The two-argument ElevatePipe only builds the list of UndoableChange
' records, and the one-argument overload gathers them and raises an ArchElementCommand. Horizontal
' pipes stay connected by stretching or deleting an attached vertical pipe, or by inserting a new
' fitting and riser, while TestForSnaps fills the ConnectionPoint that MouseUp and
' GetActionDrawFigures later read.
Imports VelmeMex.TSystem.ComponentModel
Imports VelmeMex.Architectural.Elements.aPoint
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Architectural.UndoCommands
Imports VelmeMex.Geometry
Imports VelmeMex.Geometry.Polyline
Imports VelmeMex.Piping.Elements
Imports VelmeMex.Piping.Products
Imports VelmeMex.Piping.Tools
Imports VelmeMex.Piping.UI
Imports VelmeMex.Undo
Imports VectorDraw.Professional.vdPrimaries
Namespace Tools.PipeToolHandlers
Public Class ElevatePipeHandler
    Inherits PipeToolHandler

    ' Next free indices carried between ElevatePipe calls that build one command.
    Private nextPipeInd As Integer = 0
    Private nextFittingIndex As Integer = 0

    Public Sub New(ByVal tool As PipeTool)
        MyBase.New(tool)
    End Sub

    ''' <summary>
    ''' Acts only when the snapped point's top element is a pipe; any other click is ignored.
    ''' </summary>
    Public Overrides Sub MouseUp(ByVal pt As ConnectionPoint)
        If TypeOf pt.TopMostElement Is ConnectionPipe Then
            Me.ElevatePipe(CType(pt.TopMostElement, ConnectionPipe))
        End If
    End Sub

    ''' <summary>
    ''' Returns one two-vertex polyline in the pipe's color for each segment that contains the
    ''' point, as a highlight; the list is empty when no segment contains it.
    ''' </summary>
    Public Overrides Function GetActionDrawFigures(ByVal pt As aPoint) As List(Of vdFigure)
        Dim toRet As New List(Of vdFigure)
        Dim pipe As ConnectionPipe = CType(pt.TopMostElement, ConnectionPipe)
        For Each seg As PolySegment In pipe.Polyline.PolySegments
            If seg.PointOnLine(pt) Then
                toRet.Add(New Geometry.Polyline(New Vertex() {seg.StartVertex, seg.EndVertex}).ToVdPolyline(pipeTool.document, pipe.Color))
            End If
        Next
        Return toRet
    End Function

    ''' <summary>
    ''' The shared indices are reset before and after, so each command starts naming from the
    ''' building's counts. Under unit tests the dialog is not shown and its current parameters are
    ''' used.
    ''' </summary>
    Public Sub ElevatePipe(ByVal pipe As ConnectionPipe)
        Dim twinPipe As ConnectionPipe = pipe.GetTwinPipe
        nextPipeInd = 0
        nextFittingIndex = 0
        Using frm As New frmElevatePipe(pipe.Elevation, twinPipe IsNot Nothing)
            If TSystem.UnitTestsUtil.InUnitTests OrElse frm.ShowDialog = Windows.Forms.DialogResult.OK Then
                Dim changes As New List(Of UndoableChange)
                Dim params As frmElevatePipe.Parameters = frm.SelectedParameters
                Dim newElevation As Double = params.NewElevation
                ' Difference mode treats the input as an offset: 0.5 entered on a pipe at 3.0
                ' gives 3.5.
                If params.ElevationMode = frmElevatePipe.Parameters.ElevationModes.Difference Then
                    newElevation += pipe.Elevation
                End If
                changes.AddRange(ElevatePipe(pipe, newElevation))
                If twinPipe IsNot Nothing AndAlso params.DoublePipe Then
                    ' Keeps the twin's vertical offset: with the pipe at 3.0, the twin at 2.8 and
                    ' a new elevation of 3.5, the difference is 0.2 and the twin goes to 3.3.
                    Dim elevDiff As Double = pipe.Elevation - twinPipe.Elevation
                    Dim newTwinElevation As Double = newElevation - elevDiff
                    changes.AddRange(ElevatePipe(twinPipe, newTwinElevation))
                End If
                ' The message shows the old elevation read from pipe.Elevation and the new one,
                ' both to three decimals.
                Dim cmd As New ArchElementCommand(changes, pipeTool("Msg_ChangedElevation", pipe.Name, pipe.Elevation.ToString("N3"), newElevation.ToString("N3")))
                pipeTool.RaiseUndoableCommand(cmd)
            End If
        End Using
        nextPipeInd = 0
        nextFittingIndex = 0
    End Sub

    ''' <summary>
    ''' Builds, without raising anything, the changes that move the pipe to newElevation and keep
    ''' its ends joined. Each index is the larger of the building count plus one and the value
    ''' carried from an earlier call, so the twin's call in the same command does not reuse names
    ''' the first call handed out.
    ''' </summary>
    Public Function ElevatePipe(ByVal pipe As ConnectionPipe, ByVal newElevation As Double) As List(Of UndoableChange)
        Dim pipeInd As Integer = Math.Max(pipe.Floor.Building.CountElements(GetType(ConnectionPipe)) + 1, nextPipeInd)
        Dim fittingIndex As Integer = Math.Max(pipe.Floor.Building.CountElements(GetType(PipeFitting)) + 1, nextFittingIndex)
        Dim changes As New List(Of UndoableChange)
        changes.Add(New UndoableChange(pipe, "Elevation", newElevation, pipe.Elevation))
        changes(changes.Count - 1).ElementModified = pipe
        ' A pipe with a vertical segment only gets its Elevation changed; its fittings and
        ' neighbours are left untouched.
        If pipe.HasVerticalSegment Then
            Return changes
        End If
        ' Each existing end fitting moves to the new height. v1 is the pipe's vertex at that end
        ' and serves as the riser's base at the old height.
        For Each fitt As PipeFitting In New PipeFitting() {pipe.FromFitting, pipe.ToFitting}
            If fitt Is Nothing Then Continue For
            Dim v1 As Vertex = If(fitt Is pipe.FromFitting, pipe.Polyline.Vertexes(0), pipe.Polyline.Vertexes(pipe.Polyline.Vertexes.Count - 1))
            changes.Add(New UndoableChange(fitt.Point, "Z", newElevation, fitt.Point.Z))
            changes(changes.Count - 1).ElementModified = fitt
            Dim connectedPipes As ExtendedList(Of ConnectionPipe) = fitt.ConnectedPipes
            If connectedPipes.Count > 0 Then
                Dim found As Boolean = False
                For Each cPipe As ConnectionPipe In connectedPipes
                    If cPipe Is pipe Then
                        Continue For
                    End If
                    ' Only vertical neighbours count. v2 is the neighbour's end at fitt, v2t is
                    ' its far end, and f is the fitting at that far end.
                    If cPipe.HasVerticalSegment Then
                        found = True
                        Dim v2 As Vertex
                        Dim v2t As Vertex
                        Dim f As PipeFitting
                        If cPipe.FromFitting Is fitt Then
                            v2 = cPipe.Polyline.Vertexes(0)
                            v2t = cPipe.Polyline.Vertexes(cPipe.Polyline.Vertexes.Count - 1)
                            f = cPipe.ToFitting
                        Else
                            v2 = cPipe.Polyline.Vertexes(cPipe.Polyline.Vertexes.Count - 1)
                            v2t = cPipe.Polyline.Vertexes(0)
                            f = cPipe.FromFitting
                        End If
                        ' If the far end already sits at the new height, the riser would have zero
                        ' length. It is therefore removed with its far fitting, and pipes on f are
                        ' re-pointed to fitt. The test is exact equality of doubles.
                        If v2t.Z = newElevation Then
                            'The other pipe does not need to be elevated. Directly attach the current pipe there.
                            changes.Add(UndoableChange.RemoveFromList(cPipe, pipe.Floor.Building.Elements))
                            If f IsNot Nothing Then
                                changes.Add(UndoableChange.RemoveFromList(f, pipe.Floor.Building.Elements))
                                For Each cp As ConnectionPipe In f.ConnectedPipes
                                    If cp.FromFitting Is f Then
                                        changes.Add(New UndoableChange(cp, "FromElement", fitt, f))
                                    Else
                                        changes.Add(New UndoableChange(cp, "ToElement", fitt, f))
                                    End If
                                    changes(changes.Count - 1).ElementModified = cp
                                Next
                            End If
                        Else
                            ' Otherwise the riser's end at fitt follows the fitting to the new
                            ' height, which lengthens or shortens the riser.
                            changes.Add(New UndoableChange(v2, "Z", newElevation, v2.Z))
                            changes(changes.Count - 1).ElementModified = cPipe
                        End If
                    End If
                Next
                ' With no vertical neighbour, a new fitting takes fitt's place at the old point,
                ' and a vertical pipe joins it to fitt at the new height. This also happens when
                ' the pipe itself is the only connected pipe.
                If Not found Then
                    Dim newFitting As New PipeFitting(pipe.Project, "F" & fittingIndex, fitt.Point, fitt.AccessoryModel, fitt.Floor)
                    newFitting.Color = fitt.Color
                    changes.Add(UndoableChange.AddToList(newFitting, pipe.Floor.Building.Elements))
                    fittingIndex += 1
                    Dim newPipePoly As New Geometry.Polyline( _
                        New Point() {v1, New Point(v1.X, v1.Y, newElevation, -1, -1)})
                    ' The name is "P" & (pipeInd + 1), because & binds weaker than +. With 5 pipes
                    ' and no carried index, pipeInd is 6 and the riser is named P7.
                    Dim newPipe As ConnectionPipe = pipeTool.CreateConnectionPipe("P" & pipeInd + 1, pipe.PipeFluid, newPipePoly, Nothing, Nothing, pipe.Floor)
                    newPipe.PipeRoute = pipe.PipeRoute
                    newPipe.Color = pipe.Color
                    ' The riser follows the pipe's direction. When fitt is the pipe's start, the
                    ' riser runs from newFitting into fitt; otherwise it runs out of fitt, and its
                    ' polyline is reversed so it starts at the new height.
                    If pipe.FromFitting Is fitt Then
                        newPipe.FromElement = newFitting
                        newPipe.ToElement = fitt
                    Else
                        newPipe.FromElement = fitt
                        newPipe.ToElement = newFitting
                        newPipe.Polyline.Reverse()
                    End If
                    changes.Add(UndoableChange.AddToList(newPipe, pipe.Floor.Building.Elements))
                    pipeInd += 1
                    ' The other neighbours move onto newFitting, so they stay at the old
                    ' elevation.
                    For Each cPipe As ConnectionPipe In connectedPipes
                        If cPipe Is pipe Then Continue For
                        If cPipe.FromFitting Is fitt Then
                            changes.Add(New UndoableChange(cPipe, "FromElement", newFitting, fitt))
                        Else
                            changes.Add(New UndoableChange(cPipe, "ToElement", newFitting, fitt))
                        End If
                        changes(changes.Count - 1).ElementModified = cPipe
                    Next
                End If
            End If
        Next
        ' Carried to the next call. In the example, after one riser pipeInd is 7 and nextPipeInd
        ' becomes 8.
        nextPipeInd = pipeInd + 1
        nextFittingIndex = fittingIndex
        Return changes
    End Function

    ''' <summary>
    ''' Checks every pipe within ten pixels of the cursor and moves the point's X and Y onto its
    ''' projection on that pipe's polyline; Z is left as it was. The loop has no break, so the last
    ''' matching pipe wins.
    ''' </summary>
    Public Overrides Sub TestForSnaps(ByRef ret As ConnectionPoint)
        For Each pipe As ConnectionPipe In pipeTool._AllPipes
            If pipe.IsPointInside(ret, 10 * pipeTool.document.ActiveLayOut.PixelSize) Then
                Dim pr As Point = ret.GetProjection(pipe.Polyline, True)
                If pr IsNot Nothing Then
                    ret.Type = PointType.PIPE_CONNECTION
                    ret.TopMostElement = pipe
                    ret.ElementType = ConnectionPort.ConnectionTypes.OnConnectionPipe
                    ret.X = pr.X
                    ret.Y = pr.Y
                End If
            End If
        Next
    End Sub


End Class
End Namespace
