Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Geometry
Imports VelmeMex.Undo
Imports VectorDraw.Professional.Actions

Namespace Tools.Columns

  ''' <summary>
  ''' Gets the snapped points for placing columns.
  ''' </summary>
  Friend Class ColumnPointGetter

    Private building As Building
    Private document As VectorDraw.Professional.vdObjects.vdDocument
    Private columnSnapper As ColumnSnapper
    Private slabSnapper As SlabSnapper
    Private wallSnapper As WallSnapper

    Private point As ColumnPoint


    Friend Sub New(building As Building, document As VectorDraw.Professional.vdObjects.vdDocument)
      Me.building = building
      Me.document = document
      columnSnapper = New ColumnSnapper(building, ProximityThreshold)
      wallSnapper = New WallSnapper(building, ProximityThreshold)
      slabSnapper = New SlabSnapper(building, ProximityThreshold)
    End Sub

    ''' <summary>
    ''' The threshold is 15 screen pixels in drawing units; a pixel size of 0.002 gives 0.03. The
    ''' snappers receive the value once at construction, so a later zoom does not change theirs.
    ''' </summary>
    Private ReadOnly Property ProximityThreshold As Double
      Get
        Return document.ActiveLayOut.PixelSize * 15
      End Get
    End Property

    ''' <summary>
    ''' Get the column point at the current cursor location, snapped to the building.
    ''' </summary>
    ''' <returns></returns>
    Friend Function GetPoint() As ColumnPoint
      ' This assumes the active action is an ActionManager. Each call starts a fresh ColumnPoint.
      point = New ColumnPoint(CType(document.ActiveLayOut.ActiveAction, ActionManager).OrthoPoint, building)
      ''if snapping to grid is true, he point gets snapped prior to snapping to walls and openings
      SnapToGrid(point)

      ''If there isn't an active ConstructionType, the tool doesn't perform snapping
      If building.DefaultValues.ColumnConstructionType Is Nothing Then Return point

      ''create the place polygon, based on the actions and the building settings
      point.Polyline = Geometry.Line.FromCenter(point, building.ToolSettings.ColumnLength, Geometry.Angle.DToR(building.ToolSettings.ColumnAngle)).Fatten(building.DefaultValues.ColumnConstructionType.Thickness)

      ''Snap to walls first,
      ''then to columns, and then to slabs.
      If Not wallSnapper.SnapToWalls(point) Then
        ' Columns are tried only if no wall snapped, and slabs only if neither did.
        If Not columnSnapper.SnapToColumns(point) Then slabSnapper.SnapToSlabs(point)
      End If

      ''examine the existing columns around the place
      columnSnapper.SetOverlaps(point)
      ''set the openings, if the column is placed in a wall
      wallSnapper.SetOverlaps(point)

      Return point
    End Function

    ''' <summary>
    ''' Snaps to grid.
    ''' </summary>
    ''' <param name="point"></param>
    Private Sub SnapToGrid(point As ColumnPoint)
      ' With grid snapping off, the point is left as picked.
      If Not building.SnapSettings.SnapToGrid Then Return
      point.SnapToGrid(building.SnapSettings.GridStep)
    End Sub

  End Class

End Namespace
