' Places a pair of vertical riser columns at a clicked point. The preview draws two columns, one
' on each side of the point at half PipesDistance along pipeTool.Angle, in red and blue. Their
' vertical direction follows RiserDirection, and when the point sits on a wall line a guide line
' and a wall-distance dimension are added. A click goes through the floor-count and license checks
' and asks for a target floor. RiserColumnBuilder then produces the changes, which are raised as
' one undoable command.
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Architectural.Sketches
Imports VelmeMex.Architectural.UndoCommands
Imports VelmeMex.Architectural
Imports VelmeMex.Geometry
Imports VelmeMex.Piping.Elements
Imports VelmeMex.Piping.Sketches
Imports VelmeMex.TSystem
Imports VelmeMex.Undo
Imports VectorDraw.Professional.vdPrimaries
Imports vdCmd = VectorDraw.Professional.Constants

Namespace Tools.PipeToolHandlers

  ''' <summary>Adds a riser column.</summary>
  Public Class RiserColumnHandler
    Inherits PipeToolHandler

    ''' <summary>Creates an instance of RiserColumnHandler.</summary>
    ''' <param name="tool">The tool instance.</param>
    Public Sub New(ByVal tool As PipeTool)
      MyBase.New(tool)
    End Sub

    ''' <summary>
    ''' Every click tries to place a riser; no points are collected between clicks.
    ''' </summary>
    Public Overrides Sub MouseUp(ByVal pt As ConnectionPoint)
      AddRiserColumn(pt)
    End Sub

    Protected Sub ShowToolTip(ByVal msg As String, ByVal icon As System.Windows.Forms.ToolTipIcon, ByVal durationSecs As Double)
      pipeTool.Tooltip.Show(msg, icon, durationSecs)
    End Sub

    Public Overrides Function GetActionDrawFigures(ByVal pt As aPoint) As List(Of vdFigure)
      Dim ret As New List(Of vdFigure)
      If pt Is Nothing Then Return ret


      Dim angleRadian As Double = Angle.DToR(pipeTool.Angle)
      ' Half the spacing is converted from meters when the building is in feet, e.g. PipesDistance
      ' 0.2 gives 0.1 m, about 0.328 ft.
      Dim dist As Double = pipeTool.PipesDistance / 2
      If pipeTool.Building.LengthUnit = Units.Length.feet Then dist = Units.UnitConverter.Convert(dist, Units.Length.meter, Units.Length.feet)
      Dim end1AdditionalConnectPoint As Geometry.Point = Nothing
      If pt.WallLine IsNot Nothing Then
        ' With AutoRotate the wall angle is added, so the pair is laid out relative to the wall
        ' rather than the drawing axes.
        If pipeTool.AutoRotate Then angleRadian += pt.WallLine.Angle
        Dim routeElbowLength As Double = Units.ConvertFromBaseUnit(0.4, pipeTool.Building.LengthUnit)
        ' A tiny segment along the wall direction is extended by the elbow length (0.4 in base
        ' units) to form the gray guide line.
        Dim connectLine As Geometry.Line = New Geometry.Line(pt, pt.Polar(pt.WallLine.Angle, 0.00001), "").GetExtended(routeElbowLength)
        ret.Add(connectLine.ToVdline(pipeTool.document, Color.Gray))
        ' The dimension runs perpendicular to the wall from the guide's end, showing WallDistance.
        Dim d1End As Geometry.Point = connectLine.ToPoint.Polar(pt.WallLine.Angle - Math.PI / 2, pipeTool.WallDistance)
        Dim d1 As New Architectural.Sketches.Distance(connectLine.ToPoint, d1End, pipeTool.PixelSize * 10, pipeTool.Building.LengthUnitDescription, 3, 0.05, True)
        ret.AddRange(d1.GetSketch(pipeTool.document))
      End If

      ' fromPlan and toPlan share one plan position and differ only in Z, spanning the active
      ' floor from its elevation to elevation plus height.
      Dim fromPlan As Geometry.Point = pt.Polar(angleRadian - Math.PI, dist)
      fromPlan.Z = pipeTool.Building.ActiveFloor.Elevation
      Dim toPlan As Geometry.Point = pt.Polar(angleRadian - Math.PI, dist)
      toPlan.Z = pipeTool.Building.ActiveFloor.Elevation + pipeTool.Building.ActiveFloor.Height
      Dim columnLine As Geometry.Line
      ' For HotUpCoolDown the red column runs from floor level up to the ceiling and the blue one
      ' runs downward; the other setting reverses both.
      If pipeTool.RiserDirection = PipeTool.RiserDirections.HotUpCoolDown Then
        columnLine = New Geometry.Line(fromPlan, toPlan)
      Else
        columnLine = New Geometry.Line(toPlan, fromPlan)
      End If
      ret.AddRange(PipeSketcher.GetElevatedLineSegmentFigure(pipeTool.document, columnLine, pipeTool.Building.ActiveFloor, Color.Red, Color.LightGray, vdCmd.VdConstLineWeight.LW_0))
      If end1AdditionalConnectPoint IsNot Nothing Then
        ret.Add(New Geometry.Line(fromPlan, end1AdditionalConnectPoint).ToVdline(pipeTool.document, Color.Red))
      End If

      fromPlan = pt.Polar(angleRadian, dist)
      fromPlan.Z = pipeTool.Building.ActiveFloor.Elevation
      toPlan = pt.Polar(angleRadian, dist)
      toPlan.Z = pipeTool.Building.ActiveFloor.Elevation + pipeTool.Building.ActiveFloor.Height
      If pipeTool.RiserDirection = PipeTool.RiserDirections.HotUpCoolDown Then
        columnLine = New Geometry.Line(toPlan, fromPlan)
      Else
        columnLine = New Geometry.Line(fromPlan, toPlan)
      End If
      ret.AddRange(PipeSketcher.GetElevatedLineSegmentFigure(pipeTool.document, columnLine, pipeTool.Building.ActiveFloor, Color.Blue, Color.LightGray, vdCmd.VdConstLineWeight.LW_0))
      If end1AdditionalConnectPoint IsNot Nothing Then
        ret.Add(New Geometry.Line(fromPlan, end1AdditionalConnectPoint).ToVdline(pipeTool.document, Color.Blue))
      End If

      Return ret
    End Function

    Private ReadOnly Property PipesClearance As Double
      Get
        Return pipeTool.PipesDistance / 2
      End Get
    End Property

    Protected Overridable Sub AddRiserColumn(ByVal clickedPoint As aPoint)
      If Not CanAddRiser() Then Exit Sub

      Dim targetFloor As Floor = SelectRiserColumnTargetFloor()
      ' A Nothing result means no target floor was chosen, so nothing is built.
      If targetFloor Is Nothing Then Exit Sub

      Dim builder As New RiserColumnBuilder(pipeTool)
      ' The builder starts at the active floor and ends at the chosen floor; ToList materializes
      ' the changes before the command takes them.
      Dim changes As List(Of UndoableChange) = builder.BuildRiser(clickedPoint, pipeTool.Project.Building.ActiveFloor, targetFloor).ToList
      Dim cmd As New AddElementsCommand(changes, pipeTool("Msg_AddedPipe"))
      pipeTool.RaiseUndoableCommand(cmd)
      pipeTool.Reset()

    End Sub

    Private Function CanAddRiser() As Boolean
      ' A riser needs at least two floors to span.
      If pipeTool.Building.Floors.Count < 2 Then
        Dim msg As String = pipeTool("toolTip_NewColumnNoFloors")
        pipeTool.Tooltip.Show(msg, System.Windows.Forms.ToolTipIcon.Warning, 5)
        Return False
      End If
      ' The license sets the column limit; reaching it shows a modal message and blocks the riser.
      If pipeTool.Project.RiserColumns.Count >= Licensing.License.Instance.Restrictions.MaxColumnsPerProject Then
        MsgBox(pipeTool("Msg_MaxColumnsPerProject", Licensing.License.Instance.Edition,
               Licensing.License.Instance.Restrictions.MaxColumnsPerProject.ToString), MsgBoxStyle.Exclamation)
        Return False
      End If
      Return True
    End Function

    Protected Function SelectRiserColumnTargetFloor() As Floor
      Return Util.SelectRiserColumnTargetFloor(pipeTool.Building, pipeTool("Msg_RiserColumnExtendsTo"))
    End Function

    Public Overrides Sub TestForSnaps(ByRef ret As ConnectionPoint)
      ' Grid snapping is applied first, and wall snapping only with AutoRotate, so a wall snap can
      ' override the grid position.
      If pipeTool.Building.SnapSettings.SnapToGrid Then ret.SnapToGrid(pipeTool.Building.SnapSettings.GridStep)
      Dim threshold As Double = pipeTool.Building.DefaultValues.PointProximityThresholdPixels * pipeTool.PixelSize
      Dim snap As New List(Of aPoint)
      If pipeTool.AutoRotate Then PipeSnapTests.TestWallSnap(ret, threshold, pipeTool.WallDistance, pipeTool.Walls)
    End Sub

  End Class


End Namespace
