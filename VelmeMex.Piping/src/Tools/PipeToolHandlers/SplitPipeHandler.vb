Imports VelmeMex.QuantityEstimation
Imports VelmeMex
Imports VelmeMex.Architectural
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Architectural.UndoCommands
Imports VelmeMex.Geometry
Imports VelmeMex.Piping.Elements
Imports VelmeMex.Piping.Products
Imports VelmeMex.TSystem
Imports VelmeMex.Undo
Imports VectorDraw.Professional.vdPrimaries

Namespace Tools.PipeToolHandlers
  ''' <summary>
  ''' Splits a clicked connection pipe. A rigid pipe gets a fitting at the click and a second pipe
  ''' from there to the old end. A flexible pipe gets one extra vertex. All edits are recorded as
  ''' one undoable command.
  ''' </summary>
  Friend Class SplitPipeHandler
    Inherits PipeToolHandler

    ''' <summary>Creates an instance of SplitPipeHandler.</summary>
    ''' <param name="tool">The tool instance.</param>
    Public Sub New(ByVal tool As PipeTool)
      MyBase.New(tool)
    End Sub

    ''' <summary>See base.</summary>
    Public Overrides Sub MouseUp(ByVal pt As ConnectionPoint)
      ' Clicks that are not on a connection pipe are ignored and do not reset the handler.
      If TypeOf pt.TopMostElement Is ConnectionPipe Then SplitPipe(pt)
    End Sub

    Private Sub SplitPipe(ByVal p As aPoint)
      Dim changes As New List(Of UndoableChange)
      Dim p1 As ConnectionPipe = DirectCast(p.TopMostElement, ConnectionPipe)
      If p1 Is Nothing Then Exit Sub
      ' The click point takes the pipe's elevation, so every point built from it starts at that
      ' height.
      p.Z = p1.Elevation
      ' The new name number is the count of existing pipes plus one. For example, 12 pipes gives
      ' "P13".
      Dim cnt1 As Integer = p1.Floor.Building.CountElements(GetType(ConnectionPipe)) + 1
      Dim pipeName As String = "P" & cnt1
      If p1.Material = ConnectionPipe.PipeMaterials.Rigid Then
        Dim cnt2 As Integer = p1.Floor.Building.CountElements(GetType(PipeFitting)) + 1
        Dim fitting As New PipeFitting(pipeTool.Project, "F" & cnt2, New Point(p), Nothing, p1.Floor)
        fitting.Color = p1.Color
        changes.Add(UndoableChange.AddToList(fitting, p1.Floor.Building.Elements))
        'the new fitting's location is identical to the location of the point where the original pipe was clicked.
        Dim p1FromPoint As New Point(p)
        Dim p2FromPoint As New Point(p)
        If p1.HasVerticalSegment Then
          ' A pipe with a vertical segment puts both new ends at the mean of its end heights. For
          ' example, ends at 2.0 and 3.0 give 2.5.
          p1FromPoint.Z = (p1.FromPoint.Z + p1.ToPoint.Z) / 2
          p2FromPoint.Z = (p1.FromPoint.Z + p1.ToPoint.Z) / 2
        Else
          ' -- determine the height difference of the fitting (new end point) from p1 to p2
          Dim slopeAngle As Double = Math.Asin((p1.ToPoint.Z - p1.FromPoint.Z) / p1.GetFinalPolyline3D.Length)
          ' -- if the height difference is insignificant, no need to adapt the Z coordinate of the fitting.
          If Not Math.Round(slopeAngle, 3) = 0 Then
            ' -- calculate the target height difference for the fitting (new end point) and set it.
            Dim finalZvalueDifference As Double = Math.Tan(slopeAngle) * p1.FromPoint.Distance2D(p)
            ' This follows the slope over the horizontal distance from FromPoint. For example, a
            ' rise of 0.1 over length 10 gives tan(asin(0.01)) ≈ 0.01, so 4 units along adds about
            ' 0.04.
            p1FromPoint.Z += finalZvalueDifference
            p2FromPoint.Z += finalZvalueDifference
          End If
        End If
        'p1's ToElement
        changes.Add(New UndoableChange(p1, "ToElement", fitting, p1.ToElement))
        'place the first fitting in p1's ToPoint's place.
        changes.Add(New UndoableChange(p1.ToPoint, "X", p1FromPoint.X, p1.ToPoint.X))
        changes.Add(New UndoableChange(p1.ToPoint, "Y", p1FromPoint.Y, p1.ToPoint.Y))
        ' X, Y and Z are separate changes, so undo restores each coordinate of the old ToPoint.
        changes.Add(New UndoableChange(p1.ToPoint, "Z", p1FromPoint.Z, p1.ToPoint.Z))
        ' -- p1's outlet accessories are removed from p1 
        changes.AddRange(UndoableChange.ClearListChanges(p1.OutletAccessories))
        'create a second pipe starting from the fitting's location to p1's old ToPoint.
        Dim p2 As ConnectionPipe = pipeTool.CreateConnectionPipe(pipeName, p1.PipeFluid, New Geometry.Polyline(p2FromPoint, p1.ToPoint), fitting, p1.ToElement, p1.Floor)
        If Not p2.HasVerticalSegment Then p2.Elevation = p1.Elevation
        p2.PipeRoute = p1.PipeRoute
        p2.Color = p1.Color
        ' p2 takes the outlet accessories that the change above records as cleared from p1.
        p2.OutletAccessories.AddRange(p1.OutletAccessories)
        changes.Add(UndoableChange.AddToList(p2, pipeTool.Building.Elements))
        changes.Add(New UndoableChange(p2.PipeRoute, "Name", p2.PipeRoute.Name, p2.PipeRoute.Name))
      ElseIf p1.Material = ConnectionPipe.PipeMaterials.Flexible Then
        'if the pipe is selected: Add a point.
        'This point has to be added correctly to the pipe, ie. to the place 
        'between the p1's FromPoint and ToPoint.
        Dim ind As Integer = 1
        For Each line In p1.Polyline.LineSegments
          If line.PointOnLine(p) Then
            Dim v As New Vertex(p)
            Dim slopeAngle As Double = Math.Asin((line.ToPoint.Z - line.FromPoint.Z) / line.Length)
            Dim finalZvalueDifference As Double = Math.Tan(slopeAngle) * line.FromPoint.Distance2D(p)
            v.Z = line.FromPoint.Z + finalZvalueDifference
            ' ind is the index of the end vertex of the hit segment. Inserting there places the
            ' vertex between that segment's two ends: segment 0 inserts at index 1.
            changes.Add(UndoableChange.AddToList(v, p1.Polyline.VertexesEditable, , , ind))
            Exit For
          End If
          ind += 1
        Next
      Else
        ' Materials other than rigid and flexible record nothing and only reset.
        Reset()
        Exit Sub
      End If
      ' A flexible pipe whose segments do not contain the point records no change, so no command
      ' is raised.
      If changes.Count > 0 Then
        Dim cmd As New ArchElementCommand(changes, pipeTool("Msg_SpitPipe", p1.Name))
        pipeTool.RaiseUndoableCommand(cmd)
      End If
      Reset()
    End Sub

    ''' <summary>See base.</summary>
    Public Overrides Function GetActionDrawFigures(ByVal pt As aPoint) As List(Of vdFigure)
      If pt Is Nothing Then Return New List(Of vdFigure)
      Return Architectural.Sketches.ActionDrawFigures.GetSnapToWallLineFigures(pipeTool.document, pt.TogPoint)
    End Function

    ''' <summary>See base.</summary>
    Public Overrides Sub TestForSnaps(ByRef ret As ConnectionPoint)
      For Each p In pipeTool._AllPipes
        ' Ten pixels scaled by pixel size keeps the snap tolerance the same on screen at any zoom.
        ' The loop does not stop, so the last matching pipe wins. Only X and Y are projected; Z is
        ' set in SplitPipe.
        If p.IsPointInside(ret, 10 * pipeTool.document.ActiveLayOut.PixelSize) Then
          Dim snapPoint As Point = ret.GetProjection(p.Polyline)
          If snapPoint IsNot Nothing Then
            ret.Type = ConnectionPoint.PointType.OnConnectionPipe
            ret.TopMostElement = p
            ret.ElementType = ConnectionPort.ConnectionTypes.OnConnectionPipe
            ret.X = snapPoint.X
            ret.Y = snapPoint.Y
          End If
        End If
      Next
    End Sub

  End Class
End Namespace
