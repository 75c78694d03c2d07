' Builds VectorDraw figures for the surfaces and thermal bridges of one building and surface
' domain, plus green highlight figures for a focused item. The public sketch and highlight methods
' return an empty result for items added by the user. They build every figure in model
' coordinates, then transform each one by the building's 3D north rotation matrix. Surface colours
' depend on the domain given to the constructor, and opacity comes from the building's view
' settings as a percentage mapped to an alpha byte. Labels are placed by the surface's element
' type and tilt.
Imports VectorDraw.Geometry
Imports VectorDraw.Professional.Constants
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.vdPrimaries
Imports VectorDraw.Render
Imports VelmeMex.Geometry
Imports VelmeMex.vdUtil

Namespace Sketches
Public Class SurfaceSketcher

  ''' <summary>
  ''' Every entity created here is constructed against this document.
  ''' </summary>
  Private document As vdDocument

  ''' <summary>
  ''' Read only by Sketch(surface); the highlight methods take their own label flag.
  ''' </summary>
  Public Property AddSurfaceLabels As Boolean = True
  Public Property AddOutlines As Boolean = True

  Dim building As Elements.Building
  ''' <summary>
  ''' Passed to GetColor, so the same surface may get a different colour in another domain.
  ''' </summary>
  Dim domain As Elements.SurfaceDomain

  Sub New(document As vdDocument, building As Elements.Building, domain As Elements.SurfaceDomain)
    Me.document = document
    Me.building = building
    Me.domain = domain
  End Sub

  ''' <summary>
  ''' Order matters: main figure, outline, opening border and labels are collected first, and all of
  ''' them are rotated together at the end so labels stay aligned with their geometry.
  ''' </summary>
  Public Function Sketch(surface As Elements.Surface) As IEnumerable(Of vdFigure)

    ' User-added surfaces yield an empty list rather than Nothing, so callers can always iterate
    ' the result.
    If surface.AddedBy = Elements.AddedBy.User Then Return New List(Of vdFigure)

    Dim figures As New List(Of vdFigure)
    Dim mainFigure As vdFigure = GetSurfaceFigure(surface)
    figures.Add(mainFigure)

    '*** verbundene surface outline ***
    If Me.AddOutlines Then figures.Add(surface.OuterPolyline.ToVdPolyline(Me.document, Colors.Darken(surface.GetColor(Me.domain), 80)))

    ' Openings get a second, heavier border in the same darkened colour, added even when
    ' AddOutlines is False.
    If TypeOf surface.Element Is Elements.Opening Then
      figures.Add(surface.OuterPolyline.ToVdPolyline(Me.document, Colors.Darken(surface.GetColor(Me.domain), 80), VdConstLineWeight.vdLw200))
    End If

    '*** surface label ***
    If Me.AddSurfaceLabels Then figures.AddRange(GetSurfaceLabelFigures(surface))

    '*** rotate to 3d North  ***
    Dim rotationMatrix As Matrix = building.Get3dNorthAngleRotationMatrix
    figures.ForEach(Sub(f) f.Transformby(rotationMatrix))

    Return figures

  End Function

  ''' <summary>
  ''' A surface with holes becomes a polyface so the holes can be cut out; one without holes becomes
  ''' a filled polyline.
  ''' </summary>
  Private Function GetSurfaceFigure(surface As Elements.Surface) As vdFigure
    '#
    '# return 3D polymesh or polyline entity
    '#
    If surface.InnerPolylines.Any Then
      Return Me.GetPolyfaceFigure(surface)
    Else
      Return Me.GetPolylineBaseFigure(surface)
    End If
  End Function

  Private Function GetPolylineBaseFigure(surface As Elements.Surface) As vdFigure
    '#
    '# return surface as 3D polyline
    '#
    Dim s = surface.OuterPolyline.ToVdPolyline(Me.document, surface.GetColor(domain), 0, , surface.GetColor(domain), True)
    ' Maps a 0–100 percentage to a 0–255 alpha, e.g. 50 gives 127.5, which the Byte conversion
    ' rounds to 128; values above 100 overflow the Byte.
    Dim arbgValue As Byte = Me.building.ViewSettings.SurfacesOpacity / 100 * 255
    s.PenColor.AlphaBlending = arbgValue
    ' Pen and fill get the same alpha so edge and fill fade together.
    s.HatchProperties.FillColor.AlphaBlending = arbgValue
    Return s
  End Function

  ''' <summary>
  ''' Faces are added first, then holes are cut, and colour and alpha are set last so they apply to
  ''' the finished polyface.
  ''' </summary>
  Private Function GetPolyfaceFigure(surface As Elements.Surface) As vdFigure
    '#
    '# return surface as 3d Polymesh
    '#
    Dim polyface As New vdPolyface(Me.document)

    '*** main surface ***
    Dim faces As New List(Of vd3DFace)
    ' A four-vertex outline becomes one face; other counts go through To3DFaces, and the polyface
    ' pen colour set below covers both paths.
    If surface.OuterPolyline.Vertexes.Count = 4 Then
      ' for reasons of performance
      faces.Add(surface.OuterPolyline.To3DFace(Me.document))
    Else
      faces.AddRange(surface.OuterPolyline.To3DFaces(Me.document, surface.GetColor(domain)))
    End If

    faces.ForEach(Sub(f) polyface.Add3dFace(f, False))

    ' Holes are cut only for one or two inner polylines; with three or more, the surface is drawn
    ' without holes.
    If surface.InnerPolylines.Count < 3 Then
      For Each innerPolyline In surface.InnerPolylines
        ' The first outer vertex is given to Cut as its reference point.
        polyface.Cut(innerPolyline.ToVdPolyline(Me.document, Nothing, 0, , Nothing, True), surface.OuterPolyline.Vertexes.First.TogPoint, True, True)
      Next
    End If

    polyface.PenColor.SystemColor = surface.GetColor(domain)
    ' Only the pen gets alpha here; no hatch fill is set on the polyface.
    Dim arbgValue As Byte = Me.building.ViewSettings.SurfacesOpacity / 100 * 255
    polyface.PenColor.AlphaBlending = arbgValue

    Return polyface

  End Function

  ''' <summary>
  ''' Dispatches on runtime type; any other type gets an empty list.
  ''' </summary>
  Public Function GetMarkAsFocusedFigures(item As Object, addLabelText As Boolean) As IEnumerable(Of vdFigure)
    If TypeOf item Is Elements.Surface Then
      Return GetMarkAsFocusedFigures(DirectCast(item, Elements.Surface), addLabelText)
    ElseIf TypeOf item Is Elements.ThermalBridge Then
      Return GetMarkAsFocusedFigures(DirectCast(item, Elements.ThermalBridge), addLabelText)
    End If
    Return New List(Of vdFigure)
  End Function

  ''' <summary>
  ''' Draws the outer boundary heavier than the holes, then forces every figure, label texts
  ''' included, to green before rotating.
  ''' </summary>
  Public Function GetMarkAsFocusedFigures(surface As Elements.Surface, addLabelText As Boolean) As IEnumerable(Of vdFigure)

    Dim list As New List(Of vdFigure)

    If surface.AddedBy = Elements.AddedBy.User Then Return list

    list.Add(surface.OuterPolyline.ToVdPolyline(document, Color.FromArgb(0, 255, 0), VdConstLineWeight.vdLw211))
    list.AddRange(surface.InnerPolylines.Select(Function(i) i.ToVdPolyline(document, Color.FromArgb(0, 255, 0), VdConstLineWeight.vdLw100)))

    If addLabelText Then
      list.AddRange(GetSurfaceLabelFigures(surface))
    End If

    list.ForEach(Sub(f) f.PenColor.SystemColor = Color.FromArgb(0, 255, 0))

    '*** rotate to 3d North  ***
    Dim rotationMatrix As Matrix = building.Get3dNorthAngleRotationMatrix
    list.ForEach(Sub(f) f.Transformby(rotationMatrix))

    Return list
  End Function

  ''' <summary>
  ''' addLabelText is not used; the result is always one green polyline, rotated to 3D north, or
  ''' nothing for user-added bridges.
  ''' </summary>
  Public Function GetMarkAsFocusedFigures(thermalBridge As Elements.ThermalBridge, addLabelText As Boolean) As IEnumerable(Of vdFigure)

    Dim list As New List(Of vdFigure)
    If thermalBridge.AddedBy = Elements.AddedBy.User Then Return list

    Dim s = thermalBridge.Polyline.ToVdPolyline(document, Color.FromArgb(0, 255, 0), VdConstLineWeight.vdLw200)
    '*** rotate to 3d North  ***
    s.Transformby(building.Get3dNorthAngleRotationMatrix)
    Return {s}

  End Function

  ''' <summary>
  ''' Roofs and skylights are checked first, whatever their tilt; any other non-vertical surface,
  ''' sloped ones included, gets a horizontal label.
  ''' </summary>
  Private Function GetSurfaceLabelFigures(surface As Elements.Surface) As IEnumerable(Of vdFigure)
    If TypeOf surface.Element Is Elements.Roof OrElse TypeOf surface.Element Is Elements.Skylight Then
      Return Me.GetRoofSurfaceLabelFigures(surface)
    ElseIf surface.TiltType = Elements.SurfaceTiltType.Vertical Then
      Return Me.GetVerticalSurfaceLabelFigures(surface)
    Else
      Return Me.GetHorizontalSurfaceLabelFigures(surface)
    End If
  End Function

  ''' <summary>
  ''' Makes two identical labels, offset 0.01 to either side of the wall along the out vector, so
  ''' the text appears on both faces.
  ''' </summary>
  Private Function GetVerticalSurfaceLabelFigures(surface As Elements.Surface) As IEnumerable(Of vdFigure)
    If String.IsNullOrWhiteSpace(surface.Label) Then Return New List(Of vdFigure)
    Dim textSize = 0.3

    Dim text As New vdText(Me.document, surface.Label, New gPoint(0, 0), textSize)
    text.HorJustify = VdConstHorJust.VdTextHorCenter
    text.VerJustify = VdConstVerJust.VdTextVerJustTop

    Dim text2 As New vdText(Me.document, surface.Label, New gPoint(0, 0), textSize)
    text2.HorJustify = VdConstHorJust.VdTextHorCenter
    text2.VerJustify = VdConstVerJust.VdTextVerJustTop

    Dim centerPoint As Point = GetVerticalSurfaceTextPoint(surface, textSize)
    '#
    '# positioning within main surface
    Dim matrix As New Matrix()
    ' Rotating 90° about X stands the text upright; the Z turn by the surface angle plus 90° lays
    ' it in the wall plane; translation comes last so rotation happens about the origin.
    matrix.RotateXMatrix(Math.PI / 2)
    matrix.RotateZMatrix(Angle.DToR(surface.AngleDegrees) + Math.PI / 2)
    matrix.TranslateMatrix(centerPoint.PolarTowards(surface.OutVector.ToPoint, 0.01).TogPoint)
    text.Transformby(matrix)
    '#
    '# positioning within opposite surface
    Dim matrix2 As New Matrix()
    matrix2.RotateXMatrix(Math.PI / 2)
    matrix2.RotateZMatrix(Angle.DToR(surface.AngleDegrees) + Math.PI / 2)
    matrix2.TranslateMatrix(centerPoint.PolarTowards(surface.OutVector.ToPoint, -0.01).TogPoint)
    text2.Transformby(matrix2)

    Dim figures As New List(Of vdFigure)
    figures.Add(text)
    figures.Add(text2)

    Return figures

  End Function

  ''' <summary>
  ''' Without holes, the label goes at the out vector's start point. With holes, it takes the grid
  ''' point nearest that start that gives a text box clear of every hole, falling back to the start
  ''' point.
  ''' </summary>
  Private Function GetVerticalSurfaceTextPoint(surface As VelmeMex.Architectural.Elements.Surface, textheight As Double) As Geometry.Point
    If Not surface.InnerPolylines.Any Then
      Return surface.OutVector.FromPoint
    End If
    Dim listOuterPoleLineFaceGridPoints As List(Of Point) = surface.OuterPolyline.GetPointsGrid(0.5).OrderBy(Function(p) p.Distance3D(surface.OutVector.FromPoint)).ToList
    For Each gridPoint In listOuterPoleLineFaceGridPoints
      ' Box width is estimated from the label length, e.g. 10 characters at height 0.3 give 10 ×
      ' 0.3 × 0.9 = 2.7.
      Dim textBox As Polyline = Me.GetTextBox(gridPoint, surface.Label.Length * textheight * 0.9, textheight, surface.OuterPolyline.GetFootprint.Angle)
      Dim overlaps As Boolean = surface.InnerPolylines.Any(Function(i) Me.Overlap(i, textBox))
      If Not overlaps Then
        Return gridPoint
      End If
    Next
    Return surface.OutVector.FromPoint
  End Function

  ''' <summary>
  ''' Builds a vertical rectangle whose base line is centred on the point along the given angle,
  ''' spanning height/2 below and above the point's Z.
  ''' </summary>
  Private Function GetTextBox(point As Geometry.Point, width As Double, height As Double, angle As Double) As Polyline
    Dim centerLine As Geometry.Line = Geometry.Line.FromCenter(point, width, angle)
    Dim textBox As Polyline = Polyline.GetFaceFromBaseLine(centerLine, point.Z - height / 2, point.Z + height / 2)
    Return textBox
  End Function

  ''' <summary>
  ''' Two polylines overlap only if their footprints intersect within a tolerance of 0.0001 and
  ''' their height ranges overlap; either test failing gives False.
  ''' </summary>
  Private Function Overlap(p1 As Polyline, p2 As Polyline) As Boolean
    Dim crossing2dLine As Line = p1.GetFootprint.LineIntersection(p2.GetFootprint, 0.0001)
    If crossing2dLine Is Nothing Then Return False ' no planimetric overlap
    Return p1.HeightSpan.Overlaps(p2.HeightSpan)
  End Function

  ''' <summary>
  ''' Places two unrotated labels at the outline centre, 0.001 above and below, so they lie flat and
  ''' show from above and below.
  ''' </summary>
  Private Function GetHorizontalSurfaceLabelFigures(surface As Elements.Surface) As IEnumerable(Of vdFigure)
    If String.IsNullOrWhiteSpace(surface.Label) Then Return New List(Of vdFigure)

    Dim textSize = 0.3

    '*** surface label Top ***
    Dim outPoint = surface.OuterPolyline.Center.TogPoint
    outPoint.z += 0.001
    Dim text As New vdText(document, surface.Label, outPoint, textSize)
    text.VerJustify = VdConstVerJust.VdTextVerJustTop
    text.HorJustify = VdConstHorJust.VdTextHorCenter

    '*** surface label Bottom ***
    Dim outPointBottom = surface.OuterPolyline.Center.TogPoint
    outPointBottom.z -= 0.001
    Dim textBottom As New vdText(document, surface.Label, outPointBottom, textSize)
    textBottom.VerJustify = VdConstVerJust.VdTextVerJustTop
    textBottom.HorJustify = VdConstHorJust.VdTextHorCenter

    '*** add Figures ***
    Dim figures As New List(Of vdFigure)
    figures.Add(text)
    figures.Add(textBottom)

    Return figures

  End Function

  ''' <summary>
  ''' Tilts the label by the roof's slope and turns it to face along the out vector, then lifts it
  ''' 0.2 above the outline centre.
  ''' </summary>
  Private Function GetRoofSurfaceLabelFigures(surface As Elements.Surface) As IEnumerable(Of vdFigure)
    If String.IsNullOrWhiteSpace(surface.Label) Then Return New List(Of vdFigure)

    Dim textSize As Double = 0.3

    Dim text As New vdText(Me.document, surface.Label, New gPoint(0, 0), textSize)
    text.VerJustify = VdConstVerJust.VdTextVerJustTop
    text.HorJustify = VdConstHorJust.VdTextHorCenter

    Dim matrix As New Matrix()
    ' Only the first three outline vertices define the roof plane.
    Dim planeOfRoofSurface As Plane = New Plane(surface.OuterPolyline.Vertexes.Take(3))
    Dim angle As Double = planeOfRoofSurface.GetAngle(Plane.XY)
    ' Folds the plane angle into 0–π/2, e.g. 120° becomes 60°, so the tilt is the same whichever
    ' way the plane's normal points.
    If angle > Math.PI / 2 Then angle = Math.PI - angle
    matrix.RotateXMatrix(angle)
    matrix.RotateZMatrix(surface.OutVector.Angle + Math.PI / 2)
    matrix.TranslateMatrix(surface.OuterPolyline.Center.WithExtraZ(0.2).TogPoint)
    text.Transformby(matrix)

    Return {text}
  End Function

  ''' <summary>
  ''' Draws the surface's out vector as a green arrow from its start to its end point.
  ''' </summary>
  Private Function GetOutVectorFigures(surface As Elements.Surface) As IEnumerable(Of vdFigure)
    Return Drawings.CommonSketches.GetArrowFigures(document, surface.OutVector.FromPoint, surface.OutVector.ToPoint, 0.5, Color.FromArgb(0, 255, 0), VdConstLineWeight.vdLw200)
  End Function

  ''' <summary>
  ''' Label height 0.1, centred on the midpoint of ToLine and moved 0.1 toward the owning surface's
  ''' out vector, using the same upright rotation as vertical surface labels.
  ''' </summary>
  Private Function GetThermalBridgeLabelFigures(thermalBridge As Elements.ThermalBridge) As IEnumerable(Of VectorDraw.Professional.vdPrimaries.vdFigure)
    If String.IsNullOrWhiteSpace(thermalBridge.Name) Then Return New List(Of vdFigure)

    Dim textSize = 0.1
    Dim text As New vdText(Me.document, thermalBridge.Name, New gPoint(0, 0), textSize)
    text.HorJustify = VdConstHorJust.VdTextHorCenter
    text.VerJustify = VdConstVerJust.VdTextVerJustTop
    text.PenColor.SystemColor = Color.FromArgb(0, 255, 0)


    Dim textCenterPoint As Point = thermalBridge.ToLine.MidPoint
    '#
    '# positioning within main surface
    Dim matrix As New Matrix()
    matrix.RotateXMatrix(Math.PI / 2)
    matrix.RotateZMatrix(Angle.DToR(thermalBridge.Surface.AngleDegrees) + Math.PI / 2)
    matrix.TranslateMatrix(textCenterPoint.PolarTowards(thermalBridge.Surface.OutVector.ToPoint, 0.1).TogPoint)
    text.Transformby(matrix)


    Dim figures As New List(Of vdFigure)
    figures.Add(text)

    Return figures

  End Function

  ''' <summary>
  ''' A magenta face, an optional outline in the contact-type colour, rotation to 3D north, then pen
  ''' alpha from the opacity setting on every figure.
  ''' </summary>
  Public Function Sketch(thermalBridge As Elements.ThermalBridge) As IEnumerable(Of vdFigure)

    Dim figures As New List(Of vdFigure)
    If thermalBridge.AddedBy = Elements.AddedBy.User Then Return figures

    figures.Add(thermalBridge.Polyline.To3DFace(document, Color.Magenta))

    If Me.AddOutlines Then
      figures.Add(thermalBridge.Polyline.ToVdPolyline(document, thermalBridge.GetContactTypeColor, VdConstLineWeight.vdLw100))
    End If
    '*** rotate to 3d North  ***
    Dim matrix As Matrix = building.Get3dNorthAngleRotationMatrix
    figures.ForEach(Sub(f) f.Transformby(matrix))

    Dim arbgValue As Byte = Me.building.ViewSettings.SurfacesOpacity / 100 * 255
    figures.ForEach(Sub(f) f.PenColor.AlphaBlending = arbgValue)

    Return figures

  End Function

  ''' <summary>
  ''' Side lines join the two start points and the two end points of FromLine and ToLine; faces are
  ''' built between them with 10 passed as the count, using the contact-type colour and its dark
  ''' variant.
  ''' </summary>
  Private Function GetGradientFaces(thermalBridge As Elements.ThermalBridge) As vd3DFace()
    Dim outerBoundary(1) As Line
    outerBoundary(0) = New Line(thermalBridge.FromLine.FromPoint, thermalBridge.ToLine.FromPoint)
    outerBoundary(1) = New Line(thermalBridge.FromLine.ToPoint, thermalBridge.ToLine.ToPoint)
    Return Drawings.CommonSketches.GetGradientFaces(document, outerBoundary.First, outerBoundary.Last, 10, thermalBridge.GetContactTypeColor, thermalBridge.GetContactTypeDarkColor)
  End Function

End Class
End Namespace
