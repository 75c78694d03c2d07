' Builds VectorDraw figure sketches of a heat recovery ventilator in 2D and 3D. GetSketch2D
' chooses between the bare element drawing and a legend drawing, adds debug bounding boxes when
' the building asks for them, then marks unset or black pens as foreground.
' GetSketch2DWithoutLegend supplies the bare drawing: the model's 2D figures transformed by the
' element matrix plus each connection spigot's own figures. The legend path reuses it with every
' figure recoloured. The 3D path transforms the model's 3D figures and adds arrows for ports whose
' link lacks a pipe.
Imports VectorDraw.Professional
Imports VectorDraw.Professional.vdPrimaries
Imports VectorDraw.Professional.vdFigures
Imports VelmeMex.Drawings
Imports VelmeMex.Drawings.CommonSketches
Imports VelmeMex.Piping.Products
Imports VectorDraw.Geometry
Imports System.Drawing
Imports VelmeMex.Architectural.Sketches
Imports VelmeMex.Architectural.Sketches.Sketcher2D
Imports VelmeMex.Architectural
Imports VelmeMex.Heating.Elements

Namespace Sketches
Public Class HeatRecoveryVentilatorSketcher

    Private ReadOnly document As VectorDraw.Professional.vdObjects.vdDocument
    ''' <summary>
    ''' Stores the document, though each sketch method takes its own document parameter, which
    ''' shadows this field.
    ''' </summary>
    Sub New(document As VectorDraw.Professional.vdObjects.vdDocument)
        Me.document = document
    End Sub
    ''' <summary>
    ''' Visible legend plus Pale takes the first branch without name text, so only the bare element
    ''' shows; Normal takes the legend branch; Preview always takes the first. Any other type with a
    ''' visible legend gets no element figures.
    ''' </summary>
    Public Function GetSketch2D(ByVal document As VectorDraw.Professional.vdObjects.vdDocument, ByVal HRV As Elements.HeatRecoveryVentilator, ByVal selected As Boolean, Optional sketchType As SketchType = SketchType.Normal) As Architectural.Sketches.Sketch
        Dim sketch As New Architectural.Sketches.Sketch(HRV)
        If Not (HRV.IsLegendVisible AndAlso sketchType <> SketchType.Pale) OrElse sketchType = SketchType.Preview Then

            sketch.Figures.AddRange(GetSketch2DWithoutLegend(document, HRV, selected, sketchType).Figures)
            Sketcher2D.SetDrawOrder(sketch.Figures, "012")

            If Not HRV.IsLegendVisible Then
                AddVDTextWithObjectName(document, HRV.Name, HRV.Point, HRV.Angle, sketch.Figures)
            End If

        ElseIf HRV.IsLegendVisible AndAlso sketchType = SketchType.Normal Then

            sketch.Figures.AddRange(GetSketch2DWithLegend(document, HRV, selected, sketchType).Figures)

        End If

        ' The Nothing check on Building guards the view-settings read; without a building no debug
        ' boxes are drawn.
        If HRV.Building IsNot Nothing AndAlso HRV.Building.ViewSettings.DebugBoundingBoxes Then
            sketch.Figures.AddRange(GetDebugBoundingBox(document, HRV))
        End If

        ' Last pass over all figures: a default Color, Color.Black, or an ARGB-built black (which
        ' has Name "ff000000" and is not equal to Color.Black) becomes a foreground pen.
        sketch.Figures.ForEach(Sub(f As vdFigure)
                                   If f.PenColor.SystemColor = Nothing OrElse f.PenColor.SystemColor = Color.Black OrElse f.PenColor.SystemColor.Name = "ff000000" Then f.PenColor.IsForGround = True
                               End Sub)


        Return sketch
    End Function
    Public Function GetSketch2DWithoutLegend(ByVal document As VectorDraw.Professional.vdObjects.vdDocument, ByVal HRV As Elements.HeatRecoveryVentilator, ByVal selected As Boolean, sketchType As SketchType) As Architectural.Sketches.Sketch

        Dim sketch As New Architectural.Sketches.Sketch(HRV)
        ' Unlike the diffuser, the model gives one set of 2D figures with no installation choice
        ' and is not handed the element.
        sketch.Figures.AddRange(HRV.Model.GetModel2DFigures(document, 801, selected, sketchType))
        ' Applied before the spigots are added, so the element matrix moves only the model
        ' figures.
        sketch.TransformBy(HRV.ElementMatrix(True))

        HRV.ConnectionSpigots.ForEach(Sub(port)
                                          sketch.Figures.AddRange(port.GetSketch2D(document, 0.0175, 0.006, True, True, True, True, sketchType))
                                      End Sub)

        Return sketch
    End Function
    ''' <summary>
    ''' Legend and leader line use the text colour; the element figures from the bare path are all
    ''' repainted with the pen colour from GetProperPenColor2D.
    ''' </summary>
    Private Function GetSketch2DWithLegend(document As VectorDraw.Professional.vdObjects.vdDocument, HRV As Elements.HeatRecoveryVentilator, selected As Boolean, sketchType As SketchType) As Architectural.Sketches.Sketch
        Dim sketch As New Architectural.Sketches.Sketch(HRV)
        Dim properPenColor As Color

        properPenColor = GetProperPenColor2D(selected, sketchType)
        Dim textColor As Color = GetProperLegendTextColor2D(selected, sketchType, HRV)
        Dim legendAngle As Double = VelmeMex.Geometry.Angle.DToR(HRV.LegendAngle, False)
        sketch.Figures.AddRange(GetLegendFigures(document, HRV.LegendPoint, HRV.Name, HRV.LegendContents, HRV.LegendTextHeightFinal, HRV.LegendWidth, legendAngle, textColor, False))
        sketch.Figures.AddRange(GetConnectionLineFromElementToLegend(document, HRV, textColor))

        ' Select changes each figure's PenColor in place and returns the same object; ToList makes
        ' the change happen for all figures.
        Dim JustElementFigures As List(Of vdFigure) = GetSketch2DWithoutLegend(document, HRV, selected, sketchType).Figures.Select(Function(f)
                                                                                                                                  f.PenColor = New vdObjects.vdColor(properPenColor)
                                                                                                                                  Return f
                                                                                                                              End Function).ToList
        sketch.Figures.AddRange(JustElementFigures)
        Return sketch
    End Function
    ''' <summary>
    ''' Order of tests decides the colour: Pale, Preview, selection, then the element's colour,
    ''' which the project colour overrides when legends are shown for all objects.
    ''' </summary>
    Private Function GetProperLegendTextColor2D(selected As Boolean, sketchType As SketchType, HRV As Elements.HeatRecoveryVentilator) As Color
        If sketchType = SketchType.Pale Then
            Return Color.LightGray
        ElseIf sketchType = SketchType.Preview Then
            Return Color.Red
        ElseIf selected Then
            Return Color.FromArgb(0, 255, 0)
        Else
            Dim properColor As Color = HRV.LegendTextColor
            If HRV.Project.HeatingSettings.ObjectLegendEnum = CentralHeating.ProjectShowObjectsLegend.ToAllObjects Then
                properColor = HRV.Project.HeatingSettings.LegendTextColor
            End If
            Return properColor
        End If
    End Function
    ''' <summary>
    ''' Leader line from the element's bounding box to the legend's bounding box.
    ''' </summary>
    Private Function GetConnectionLineFromElementToLegend(Document As vdObjects.vdDocument, HRV As Elements.HeatRecoveryVentilator, penColor As Color) As List(Of vdFigure)
        Return GetConnectionLineFigs(Document, HRV.ElementBoundingBox, HRV.LegendBoundingBox, penColor)
    End Function
    ''' <summary>
    ''' Red outlines the element and legend boxes, magenta the combined box.
    ''' </summary>
    Private Function GetDebugBoundingBox(Document As vdObjects.vdDocument, HRV As Elements.HeatRecoveryVentilator) As List(Of vdPolyline)
        Dim lLines As New List(Of vdPolyline)

        lLines.Add(HRV.ElementBoundingBox.ToPolyline.ToVdPolyline(Document, Color.Red))
        lLines.Add(HRV.LegendBoundingBox.ToPolyline.ToVdPolyline(Document, Color.Red))
        lLines.Add(HRV.BoundingBox.ToPolyline.ToVdPolyline(Document, Color.Magenta))
        Return lLines
    End Function

    ''' <summary>
    ''' Uses the assembly view (True) and then adds port arrows over the model figures.
    ''' </summary>
    Public Function GetSketch3D(document As vdObjects.vdDocument, HRV As Elements.HeatRecoveryVentilator, selected As Boolean) As Architectural.Sketches.Sketch

        Dim sketch As New Architectural.Sketches.Sketch(HRV)
        Dim JustElementFigures As List(Of vdPrimaries.vdFigure) = New List(Of vdPrimaries.vdFigure)
        Dim building As Architectural.Elements.Building = HRV.Building
        JustElementFigures.AddRange(GetSketch3DWithSpigots(document, HRV, selected, True).Figures)
        sketch.Figures.AddRange(JustElementFigures)

        ' draw arrows for not connected elements
        For Each port In HRV.GetConnectionPorts()
            Dim link = HRV.GetPipeLink(port)
            ' Arrows are drawn only when a link exists without a pipe and the port type is
            ' NotSpecified; ports without any link are skipped.
            If link IsNot Nothing Then
                If link.Pipe Is Nothing Then
                    If port.ConnectionType = ConnectionPort.ConnectionTypes.NotSpecified Then
                        sketch.Figures.AddRange(port.GetArrow3DFigures(document, 801, 18))
                    End If
                End If
            End If
        Next
        Return sketch

    End Function
    ''' <summary>
    ''' Selection shows as pure green, otherwise light gray.
    ''' </summary>
    Private Function GetProperColor3D(selected As Boolean) As Color
        If selected Then
            Return Color.FromArgb(0, 255, 0)
        Else
            Return Color.LightGray
        End If
    End Function

    ''' <summary>
    ''' HRV.Building must be set, since its view settings are read directly; this model call takes
    ''' no length and no element, unlike the diffuser's, and lAssemblyView is passed straight
    ''' through.
    ''' </summary>
    Public Function GetSketch3DWithSpigots(ByVal document As VectorDraw.Professional.vdObjects.vdDocument, ByVal HRV As Elements.HeatRecoveryVentilator, ByVal selected As Boolean, lAssemblyView As Boolean) As Architectural.Sketches.Sketch
        Dim sketch As New Architectural.Sketches.Sketch(HRV)
        Dim building As Architectural.Elements.Building = HRV.Building
        Dim properColor As Color = GetProperColor3D(selected)
        sketch.Figures.AddRange(HRV.Model.GetModel3DFigures(document, properColor, 801, building.ViewSettings.ViewType3D, building.ViewSettings.CylinderResolution, lAssemblyView))

        sketch.TransformBy(HRV.ElementMatrix(False))

        Return sketch
    End Function

End Class

End Namespace
