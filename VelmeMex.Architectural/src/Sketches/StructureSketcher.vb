' Shared figure builders for structural elements, which derived sketchers call with their own
' polylines. The 2D path draws a base polyline, hatched from the construction type when requested,
' faded over a visible floor plan and overlaid with translucent green when selected. The 3D path
' draws either wire edges or filled faces between the bottom and top polylines, depending on the
' building's 3D view type.
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Drawings
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.vdPrimaries

Namespace Sketches

Public MustInherit Class StructureSketcher
  Protected document As vdDocument

  Public Sub New(document As vdDocument)
    Me.document = document
  End Sub

  ''' <summary>
  ''' Pale only turns the pen light gray and leaves the polyline unhatched, since hatching needs
  ''' both filled and sketchType Normal.
  ''' </summary>
  Protected Function Get2DFigures(bottomPolyline As Geometry.Polyline, floor As Floor, constructionType As ConstructionType, selected As Boolean, filled As Boolean, sketchType As Sketcher2D.SketchType) As IEnumerable(Of vdFigure)
    Dim bottom = bottomPolyline.ToVdPolyline(document)
    If sketchType = Sketcher2D.SketchType.Pale Then bottom.PenColor.SystemColor = Color.LightGray
    If filled AndAlso sketchType = Sketcher2D.SketchType.Normal Then
      bottom.HatchProperties = New vdHatchProperties(VectorDraw.Professional.Constants.VdConstFill.VdFillModePattern)
      Dim pattern = document.HatchPatterns.FindName(constructionType.HatchPattern)
      bottom.HatchProperties.HatchPattern = pattern
      bottom.HatchProperties.HatchScale = constructionType.HatchScale
      bottom.HatchProperties.FillColor.SystemColor = constructionType.FillColor
      bottom.HatchProperties.FillBkColor.SystemColor = constructionType.FillBkColor
    End If

    ' Alpha 128 makes the base about half transparent over a visible floor plan; both hatch colors
    ' follow when a hatch exists.
    Dim hasFloorplan = floor.HasFloorPlan AndAlso floor.FloorPlanVisible
    If hasFloorplan Then
      bottom.PenColor.AlphaBlending = 128
      If bottom.HatchProperties IsNot Nothing Then
        bottom.HatchProperties.FillColor.AlphaBlending = 128
        bottom.HatchProperties.FillBkColor.AlphaBlending = 128
      End If
    End If

    Sketch.SetDrawOrder(bottom, "007")
    ' Unselected elements yield only the base figure.
    If Not selected Then
      Return {bottom}

    End If

    ' A second copy of the polyline carries the selection fill, solid green with alpha 200, under
    ' its own draw order "098".
    Dim outline = bottomPolyline.ToVdPolyline(document)
    outline.HatchProperties = New vdHatchProperties(VectorDraw.Professional.Constants.VdConstFill.VdFillModeSolid)
    outline.HatchProperties.FillColor.SystemColor = Color.FromArgb(200, 0, 255, 0)
    outline.HatchProperties.FillColor.AlphaBlending = 200
    Sketch.SetDrawOrder(outline, "098")

    Return {bottom, outline}
  End Function

  ''' <summary>
  ''' VectorEdges gives two polylines plus four lines joining vertex i of the bottom to vertex i of
  ''' the top, so both polylines need at least four vertexes, and any beyond the fourth get no edge;
  ''' this path ignores selection.
  ''' </summary>
  Protected Function Get3DFigures(bottomPolyline As Geometry.Polyline, topPolyline As Geometry.Polyline, constructionType As ConstructionType, viewSettings As ViewSettings, selected As Boolean) As IEnumerable(Of vdFigure)
    Dim faceColor As Color
    If viewSettings.ViewType3D = VelmeMex.Drawings.ViewTypes3D.VectorEdges Then
      Dim result = ({bottomPolyline.ToVdPolyline(document, , , 1), topPolyline.ToVdPolyline(document, , , 1)}).Cast(Of vdFigure)().ToList()
      For i As Integer = 0 To 3
        result.Add(New Geometry.Line(bottomPolyline.Vertexes(i), topPolyline.Vertexes(i), "").ToVdline(document))
      Next

      Return result
    End If

    ' Other view types fill faces in green when selected, otherwise in the construction type's
    ' FillColor, and add both polylines with that same pen and fill color.
    faceColor = If(selected, Color.FromArgb(0, 255, 0), constructionType.FillColor)
    Dim figures = CommonSketches.GetFacesFromConnectingPolylines(document, bottomPolyline, topPolyline, faceColor)
    figures.AddRange({bottomPolyline, topPolyline}.Select(Function(p) p.ToVdPolyline(document, faceColor, , , faceColor)))
    Return figures
  End Function

End Class

End Namespace
