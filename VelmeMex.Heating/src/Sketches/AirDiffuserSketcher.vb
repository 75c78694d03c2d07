' Builds VectorDraw figure sketches of an air diffuser in 2D and 3D. GetSketch2D picks between the
' bare element drawing and a legend drawing, optionally adds debug bounding boxes, then marks
' unset or black pens as foreground. The bare drawing comes from GetSketch2DWithoutLegend: model
' figures chosen by installation type, transformed by the element matrix, plus each connection
' spigot's own figures. The legend path reuses that drawing and recolours it. The 3D path
' transforms the model's 3D figures and adds arrows for ports whose link has no pipe; colours come
' from selection, sketch type and the project's heating settings.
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
Imports VelmeMex.Geometry
Imports VelmeMex.DataTypes
Imports VelmeMex.Architectural
Imports VelmeMex.Heating.Elements

Namespace Sketches
Public Class AirDiffuserSketcher

    Private ReadOnly document As VectorDraw.Professional.vdObjects.vdDocument
    Private ReadOnly BladeColor As Color = Color.BlueViolet
    Private ReadOnly FrameColor As Color = Color.Blue
    Private ReadOnly DumperColor As Color = Color.CadetBlue
    Private ReadOnly PlenumColor As Color = Color.Gray
    Private ReadOnly Center As Geometry.Point = New Geometry.Point(0, 0, 0, -1, -1)

    ''' <summary>
    ''' Keeps the document given at construction; every sketch method below takes its own document
    ''' parameter, which shadows this field inside it.
    ''' </summary>
    Sub New(document As VectorDraw.Professional.vdObjects.vdDocument)
        Me.document = document
    End Sub
    ''' <summary>
    ''' With a visible legend, Pale takes the first branch (Not(True AndAlso False) is True) but
    ''' skips the name text, so only the bare element is drawn; Normal takes the second branch;
    ''' Preview always takes the first. Any other sketch type with a visible legend matches neither
    ''' branch and adds no element figures.
    ''' </summary>
    Public Function GetSketch2D(ByVal document As VectorDraw.Professional.vdObjects.vdDocument, ByVal diff As Elements.AirDiffuser, ByVal selected As Boolean, Optional sketchType As SketchType = SketchType.Normal) As Architectural.Sketches.Sketch
        Dim sketch As New Architectural.Sketches.Sketch(diff)
        If Not (diff.IsLegendVisible AndAlso sketchType <> SketchType.Pale) OrElse sketchType = SketchType.Preview Then

            sketch.Figures.AddRange(GetSketch2DWithoutLegend(document, diff, selected, sketchType).Figures)
            ' Draw order is set only on the bare path; the legend path leaves its figures
            ' unordered here.
            Sketcher2D.SetDrawOrder(sketch.Figures, "012")

            If Not diff.IsLegendVisible Then
                ' The name text stands in for the legend, so it is added only when the legend is
                ' hidden.
                AddVDTextWithObjectName(document, diff.Name, diff.Point, diff.Angle, sketch.Figures)
            End If

        ElseIf diff.IsLegendVisible AndAlso sketchType = SketchType.Normal Then

            sketch.Figures.AddRange(GetSketch2DWithLegend(document, diff, selected, sketchType).Figures)

        End If

        ' Building is checked for Nothing before its view settings are read, so an element without
        ' a building just skips the debug boxes.
        If diff.Building IsNot Nothing AndAlso diff.Building.ViewSettings.DebugBoundingBoxes Then
            sketch.Figures.AddRange(GetDebugBoundingBox(document, diff))
        End If

        ' Runs last so it reaches every figure added above, including name text and debug boxes. A
        ' black built from ARGB values does not equal Color.Black under Color equality, but its
        ' Name is the hex string "ff000000", so all three tests are needed to catch every black
        ' pen; the default Color counts as unset.
        sketch.Figures.ForEach(Sub(f As vdFigure)
                                   If f.PenColor.SystemColor = Nothing OrElse f.PenColor.SystemColor = Color.Black OrElse f.PenColor.SystemColor.Name = "ff000000" Then f.PenColor.IsForGround = True
                               End Sub)

        Return sketch
    End Function

    Public Function GetSketch2DWithoutLegend(ByVal document As VectorDraw.Professional.vdObjects.vdDocument, ByVal diffuser As Elements.AirDiffuser, ByVal selected As Boolean, sketchType As SketchType) As Architectural.Sketches.Sketch

        Dim sketch As New Architectural.Sketches.Sketch(diffuser)
        ' Wall-mounted diffusers use the wall-installed figures and every other installation uses
        ' the ceiling-mounted ones; both receive the same fixed 801 argument and the diffuser
        ' itself.
        If diffuser.Installation = Products.DiffuserInstallation.WallMounted Then
            sketch.Figures.AddRange(diffuser.Model.GetModel2DFiguresWallInstalled(document, 801, selected, sketchType, diffuser))
        Else
            sketch.Figures.AddRange(diffuser.Model.GetModel2DFiguresCeilingMounted(document, 801, selected, sketchType, diffuser))
        End If

        ' Only the model figures are transformed, because the spigot figures are appended
        ' afterwards from each port's own sketch; the 2D path passes True to ElementMatrix where
        ' the 3D path passes False.
        sketch.TransformBy(diffuser.ElementMatrix(True))

        diffuser.ConnectionSpigots.ForEach(Sub(port)
                                               sketch.Figures.AddRange(port.GetSketch2D(document, 0.0175, 0.006, True, True, True, True, sketchType))
                                           End Sub)

        Return sketch
    End Function

    ''' <summary>
    ''' Adds legend figures, then the leader line, then the element figures, so all three share one
    ''' sketch; the legend and leader use the text colour while the element gets the pen colour.
    ''' </summary>
    Private Function GetSketch2DWithLegend(document As VectorDraw.Professional.vdObjects.vdDocument, diffuser As Elements.AirDiffuser, selected As Boolean, sketchType As SketchType) As Architectural.Sketches.Sketch
        Dim sketch As New Architectural.Sketches.Sketch(diffuser)
        Dim properPenColor As Color

        properPenColor = GetProperPenColor2D(selected, sketchType)

        Dim textColor As Color = GetProperLegendTextColor2D(selected, sketchType, diffuser)

        ' LegendAngle goes through Angle.DToR before reaching GetLegendFigures.
        Dim legendAngle As Double = VelmeMex.Geometry.Angle.DToR(diffuser.LegendAngle, False)
        sketch.Figures.AddRange(GetLegendFigures(document, diffuser.LegendPoint, diffuser.Name, diffuser.LegendContents, diffuser.LegendTextHeightFinal, diffuser.LegendWidth, legendAngle, textColor, False))
        sketch.Figures.AddRange(GetConnectionLineFromElementToLegend(document, diffuser, textColor))

        ' The Select lambda overwrites each figure's PenColor in place and returns the same
        ' figure; ToList forces it to run for every figure, replacing any colours the model set.
        Dim JustElementFigures As List(Of vdFigure) = GetSketch2DWithoutLegend(document, diffuser, selected, sketchType).Figures.Select(Function(f)
                                                                                                                                       f.PenColor = New vdObjects.vdColor(properPenColor)
                                                                                                                                       Return f
                                                                                                                                   End Function).ToList
        sketch.Figures.AddRange(JustElementFigures)
        Return sketch
    End Function
    ''' <summary>
    ''' Precedence is Pale, then Preview, then selection, then the element's own colour, so a
    ''' selected Pale sketch still gets light gray.
    ''' </summary>
    Private Function GetProperLegendTextColor2D(selected As Boolean, sketchType As SketchType, diffuser As Elements.AirDiffuser) As Color
        If sketchType = SketchType.Pale Then
            Return Color.LightGray
        ElseIf sketchType = SketchType.Preview Then
            Return Color.Red
        ElseIf selected Then
            Return Color.FromArgb(0, 255, 0)
        Else
            Dim properColor As Color = diffuser.LegendTextColor
            ' When the project shows legends for all objects, the project's legend text colour
            ' replaces the diffuser's own.
            If diffuser.Project.HeatingSettings.ObjectLegendEnum = CentralHeating.ProjectShowObjectsLegend.ToAllObjects Then
                properColor = diffuser.Project.HeatingSettings.LegendTextColor
            End If
            Return properColor
        End If
    End Function
    Private Function GetConnectionLineFromElementToLegend(Document As vdObjects.vdDocument, diffuser As Elements.AirDiffuser, penColor As Color) As List(Of vdFigure)
        ' The leader line joins the element's bounding box to the legend's bounding box.
        Return GetConnectionLineFigs(Document, diffuser.ElementBoundingBox, diffuser.LegendBoundingBox, penColor)
    End Function
    Private Function GetDebugBoundingBox(Document As vdObjects.vdDocument, diffuser As Elements.AirDiffuser) As List(Of vdPolyline)
        Dim lLines As New List(Of vdPolyline)

        ' Element and legend boxes are red and the combined BoundingBox is magenta, so the overall
        ' extent can be told apart from its two parts.
        lLines.Add(diffuser.ElementBoundingBox.ToPolyline.ToVdPolyline(Document, Color.Red))
        lLines.Add(diffuser.LegendBoundingBox.ToPolyline.ToVdPolyline(Document, Color.Red))
        lLines.Add(diffuser.BoundingBox.ToPolyline.ToVdPolyline(Document, Color.Magenta))
        Return lLines
    End Function

    ''' <summary>
    ''' Always asks for the assembly view (True) and adds port arrows on top of the transformed
    ''' model figures.
    ''' </summary>
    Public Function GetSketch3D(document As vdObjects.vdDocument, diffuser As Elements.AirDiffuser, selected As Boolean) As Architectural.Sketches.Sketch
        Dim sketch As New Architectural.Sketches.Sketch(diffuser)
        Dim JustElementFigures As List(Of vdPrimaries.vdFigure) = New List(Of vdPrimaries.vdFigure)
        Dim building As Architectural.Elements.Building = diffuser.Building
        JustElementFigures.AddRange(GetSketch3DWithPlenumAndSpigots(document, diffuser, selected, True).Figures)
        sketch.Figures.AddRange(JustElementFigures)
        ' draw arrows for not connected elements
        For Each port In diffuser.GetConnectionPorts()
            Dim link = diffuser.GetPipeLink(port)
            ' An arrow needs all three conditions: a link exists, it has no pipe, and the port's
            ' connection type is NotSpecified; a port with no link at all gets no arrow.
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

    Private Function GetProperColor3D(selected As Boolean) As Color
        ' The same pure green marks selection in the 2D legend text.
        If selected Then
            Return Color.FromArgb(0, 255, 0)
        Else
            Return Color.LightGray
        End If
    End Function

    ''' <summary>
    ''' Reads ViewType3D and CylinderResolution from diffuser.Building without a Nothing check, so
    ''' the diffuser must belong to a building; Length_m and the diffuser itself are passed to the
    ''' model, and lAssemblyView passes through unchanged.
    ''' </summary>
    Public Function GetSketch3DWithPlenumAndSpigots(ByVal document As VectorDraw.Professional.vdObjects.vdDocument, ByVal diffuser As Elements.AirDiffuser, ByVal selected As Boolean, lAssemblyView As Boolean) As Architectural.Sketches.Sketch
        Dim sketch As New Architectural.Sketches.Sketch(diffuser)
        Dim building As Architectural.Elements.Building = diffuser.Building
        Dim properColor As Color = GetProperColor3D(selected)

        sketch.Figures.AddRange(diffuser.Model.GetModel3DFigures(document, diffuser.Length_m, properColor, 801, building.ViewSettings.ViewType3D, building.ViewSettings.CylinderResolution, lAssemblyView, diffuser))
        sketch.TransformBy(diffuser.ElementMatrix(False))

        Return sketch
    End Function
End Class
End Namespace
