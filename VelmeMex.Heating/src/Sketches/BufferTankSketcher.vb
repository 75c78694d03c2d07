' Builds the VectorDraw figures that draw a buffer tank in plan (2D) and in 3D. GetSketch2D
' chooses between the tank body with its ports and a name label, or the same body plus a legend
' box and a line joining the two. The choice depends on legend visibility and sketch type, and red
' debug bounding boxes can be added. Pen and text colours come from the sketch type and selection
' state. GetSketch3D takes the model body from GetSketch3DWithoutPipeAccessories, then adds
' accessory figures for each port pair and arrow markers for pairs with no pipe route attached.
Imports System.Drawing
Imports VelmeMex.Architectural
Imports VelmeMex.Architectural.Drawings
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Architectural.Sketches
Imports VelmeMex.Drawings
Imports VelmeMex.Geometry
Imports VelmeMex.Heating.Elements
Imports VectorDraw.Geometry
Imports VectorDraw.Professional.Constants
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.vdPrimaries
Imports BoundingBox = VelmeMex.Geometry.BoundingBox

Namespace Sketches
Public Class BufferTankSketcher
    Private document As vdDocument

    Public Sub New(document As vdDocument)
        Me.document = document
    End Sub

    Public Function GetSketch2D(ByVal document As VectorDraw.Professional.vdObjects.vdDocument, ByVal bTank As BufferTank, ByVal selected As Boolean, Optional ByVal sketchType As Sketcher2D.SketchType = Sketcher2D.SketchType.Normal) As Sketch
        Dim instanceSketch As New Sketch(bTank)

        ' Preview always takes this branch, as does a hidden legend or a Pale sketch. A visible
        ' legend with Normal takes the legend branch. A visible legend with any other sketch type
        ' adds no tank figures at all.
        If Not (bTank.IsLegendVisible AndAlso sketchType <> Sketcher2D.SketchType.Pale) OrElse sketchType = Sketcher2D.SketchType.Preview Then
            instanceSketch.Figures.AddRange(GetSketch2DWithoutLegend(document, bTank, selected, sketchType).Figures)
            ' Draw order is set only on figures from the plain drawing; the legend branch never
            ' calls SetDrawOrder.
            Sketcher2D.SetDrawOrder(instanceSketch.Figures, "012", Sketcher2D.SetDrawOrderMethod.ToAllFigures)
            ' The name text is added only when the legend is hidden, so a Pale or Preview sketch
            ' with a visible legend shows neither legend nor name.
            If bTank.IsLegendVisible = False Then
                CommonSketches.AddVDTextWithObjectName(document, bTank.Name, bTank.Point, bTank.Angle, instanceSketch.Figures)
            End If
        ElseIf bTank.IsLegendVisible AndAlso sketchType = Sketcher2D.SketchType.Normal Then
            instanceSketch.Figures.AddRange(GetSketch2DWithLegend(document, bTank, selected, sketchType).Figures)
        End If

        ' The Building null check guards only the debug boxes; the drawing methods above read
        ' bTank.Building directly.
        If Not bTank.Building Is Nothing AndAlso bTank.Building.ViewSettings.DebugBoundingBoxes Then
            instanceSketch.Figures.AddRange(GetDebugBoundingBox(document, bTank))
        End If

        Return instanceSketch

    End Function

    Private Function GetSketch2DWithoutLegend(ByVal document As VectorDraw.Professional.vdObjects.vdDocument, ByVal bTank As BufferTank, ByVal selected As Boolean, ByVal sketchType As Sketcher2D.SketchType) As Sketch
        Dim instanceSketch As New Sketch(bTank)

        ' Model figures come back in the model's own coordinates and are placed by the element
        ' matrix on the next line.
        instanceSketch.Figures.AddRange(bTank.Model.GetModel2DFigures(document, bTank.Building.LengthUnit, selected, sketchType))
        instanceSketch.TransformBy(bTank.ElementMatrix(True))

        ' Draw the connection ports
        For Each p In bTank.GetConnectionPorts()
            instanceSketch.Figures.AddRange(p.GetSketch2D(document, 0.0175, 0.006,
                                                          True, True, True, True, Sketcher2D.SketchType.Normal))
        Next

        Return instanceSketch

    End Function

    Private Function GetSketch2DWithLegend(ByVal document As VectorDraw.Professional.vdObjects.vdDocument, ByVal bTank As BufferTank, ByVal selected As Boolean, ByVal sketchType As Sketcher2D.SketchType) As Sketch
        Dim instanceSketch As New Sketch(bTank)
        ' The pen colour tints both the tank body and the connection line. The legend text uses
        ' its own colour, which can come from project settings.
        Dim penColor = GetProperColor2D(selected, sketchType)
        Dim textColor = GetProperLegendTextColor2D(selected, sketchType, bTank)
        ' LegendAngle goes through Angle.DToR before being passed to GetLegendFigures as the
        ' rotation.
        Dim legendRotationAngle As Double = Angle.DToR(bTank.LegendAngle, False)

        instanceSketch.Figures.AddRange(CommonSketches.GetLegendFigures(document, bTank.LegendPoint, bTank.Name,
                                                                        bTank.LegendContents, bTank.LegendTextHeightFinal, bTank.LegendWidth, legendRotationAngle, textColor, False))

        instanceSketch.Figures.AddRange(GetConnectionLineFromBufferTankToLegend(document, bTank, penColor))

        ' Builds the plain drawing again and overwrites every figure's pen colour. The whole tank
        ' then takes the selection or sketch colour instead of the model's own colours. Select
        ' changes each figure in place and returns it.
        Dim buffers = GetSketch2DWithoutLegend(document, bTank, selected, sketchType).Figures.Select(Function(f)
                                                                                                         f.PenColor = New vdColor(penColor)
                                                                                                         Return f
                                                                                                     End Function).ToList
        instanceSketch.Figures.AddRange(buffers)
        Return instanceSketch
    End Function

    ''' <summary>
    ''' Pale is checked first, then Preview, then selection. A selected tank in a Pale sketch is
    ''' therefore light gray, not green.
    ''' </summary>
    Private Function GetProperLegendTextColor2D(selected As Boolean, sketchType As Sketcher2D.SketchType, bTank As BufferTank) As Color
        If sketchType = Sketcher2D.SketchType.Pale Then
            Return Color.LightGray
        ElseIf sketchType = Sketcher2D.SketchType.Preview Then
            Return Color.Red
        ElseIf selected Then
            Return Color.FromArgb(0, 255, 0)
        Else
            Dim currentColor As Color = Color.Black
            ' The project's legend text colour applies only when the legend setting is
            ' ToAllObjects; otherwise the text stays black.
            If bTank.Project.HeatingSettings.ObjectLegendEnum = CentralHeating.ProjectShowObjectsLegend.ToAllObjects Then _
                currentColor = bTank.Project.HeatingSettings.LegendTextColor

            Return currentColor
        End If
    End Function

    ''' <summary>
    ''' The line joins the element bounding box to the legend bounding box, so it follows the legend
    ''' wherever it is placed.
    ''' </summary>
    Private Function GetConnectionLineFromBufferTankToLegend(ByVal Document As vdDocument, bTank As BufferTank, ByVal penColor As Color) As List(Of vdFigure)
        Return Sketcher2D.GetConnectionLineFigs(document, bTank.ElementBoundingBox, bTank.LegendBoundingBox, penColor)
    End Function

    ''' <summary>
    ''' Returns three closed red polylines, one each for the element, legend and overall bounding
    ''' boxes, so their extents can be checked on screen.
    ''' </summary>
    Private Function GetDebugBoundingBox(Document As vdDocument, bTank As BufferTank) As List(Of vdPolyline)
        Dim figs As New List(Of vdPolyline)
        figs.Add(bTank.ElementBoundingBox.ToPolyline.ToVdPolyline(document, Color.Red, VdConstLineWeight.LW_0, VelmeMex.Geometry.Polyline.ClosedFlagArgument.Closed, Nothing, False, "", Nothing))
        figs.Add(bTank.LegendBoundingBox.ToPolyline.ToVdPolyline(document, Color.Red, VdConstLineWeight.LW_0, VelmeMex.Geometry.Polyline.ClosedFlagArgument.Closed, Nothing, False, "", Nothing))
        figs.Add(bTank.BoundingBox.ToPolyline.ToVdPolyline(document, Color.Red, VdConstLineWeight.LW_0, VelmeMex.Geometry.Polyline.ClosedFlagArgument.Closed, Nothing, False, "", Nothing))

        Return figs
    End Function
    ''' <summary>
    ''' Uses the same priority as the legend text colour (Pale, Preview, selected). The fallback is
    ''' black for every remaining sketch type.
    ''' </summary>
    Private Function GetProperColor2D(ByVal selected As Boolean, sketchType As Sketcher2D.SketchType) As Color
        If sketchType = Sketcher2D.SketchType.Pale Then
            Return Color.LightGray
        ElseIf sketchType = Sketcher2D.SketchType.Preview Then
            Return Color.Red
        ElseIf selected Then
            Return Color.FromArgb(0, 255, 0)
        Else
            If sketchType = Sketcher2D.SketchType.Normal Then
                Return Color.Black
            Else
                Return Color.Black
            End If
        End If

    End Function

    ''' <summary>
    ''' The 3D colour ignores sketch type: green when selected, orange otherwise.
    ''' </summary>
    Private Function GetProperColor3D(ByVal selected As Boolean) As Color
        If selected Then
            Return Color.FromArgb(0, 255, 0)
        Else
            Return Color.Orange
        End If
    End Function

    Public Function GetSketch3D(document As vdDocument,
                                ByVal bTank As BufferTank,
                                ByVal selected As Boolean) As Architectural.Sketches.Sketch

        Dim instanceSketch As New Sketch(bTank)

        Dim figs As New List(Of vdFigure)
        Dim building = bTank.Building

        ' Passes True for lAssemblyView, so the tank body is requested in assembly form.
        figs.AddRange(GetSketch3DWithoutPipeAccessories(document, bTank, selected, True).Figures)
        instanceSketch.Figures.AddRange(figs)

        ' Accessories for the a1, a2, b1 and b2 ports are always drawn. The b3 and b4 accessories
        ' are drawn only when the model table reports that port pair.
        instanceSketch.Figures.AddRange(bTank.InletAccessoriesPort_a1.Get3DFigures(document, 0, True, building.ViewSettings.CylinderResolution, ViewTypes3D.Assembly, False, Nothing, Nothing, Nothing))
        instanceSketch.Figures.AddRange(bTank.OutletAccessoriesPort_a2.Get3DFigures(document, 0, True, building.ViewSettings.CylinderResolution, ViewTypes3D.Assembly, False, Nothing, Nothing, Nothing))
        instanceSketch.Figures.AddRange(bTank.OutletAccessoriesPort_b1.Get3DFigures(document, 0, True, building.ViewSettings.CylinderResolution, ViewTypes3D.Assembly, False, Nothing, Nothing, Nothing))
        instanceSketch.Figures.AddRange(bTank.InletAccessoriesPort_b2.Get3DFigures(document, 0, True, building.ViewSettings.CylinderResolution, ViewTypes3D.Assembly, False, Nothing, Nothing, Nothing))

        ' This check reads Model.BufferTankTable, while the arrow check below reads
        ' bTank.ModelTable.
        If bTank.Model.BufferTankTable.IsPortPair_b3_b4 Then
            instanceSketch.Figures.AddRange(bTank.OutletAccessoriesPort_b3.Get3DFigures(document, 0, True, building.ViewSettings.CylinderResolution, ViewTypes3D.Assembly, False, Nothing, Nothing, Nothing))
            instanceSketch.Figures.AddRange(bTank.InletAccessoriesPort_b4.Get3DFigures(document, 0, True, building.ViewSettings.CylinderResolution, ViewTypes3D.Assembly, False, Nothing, Nothing, Nothing))
        End If

        ' Arrows mark open connections. Each pair's inlet and outlet arrows appear only while no
        ' pipe route is attached to that pair.
        If bTank.IncomingPipeRoute Is Nothing Then
            instanceSketch.Figures.AddRange(bTank.ConnectionPort_a1_Inlet.GetArrow3DFigures(document, building.LengthUnit, building.ViewSettings.CylinderResolution, Nothing))
            instanceSketch.Figures.AddRange(bTank.ConnectionPort_a2_Outlet.GetArrow3DFigures(document, building.LengthUnit, building.ViewSettings.CylinderResolution, Nothing))
        End If

        If bTank.OutgoingPipeRouteFromPort_b1_b2 Is Nothing Then
            instanceSketch.Figures.AddRange(bTank.ConnectionPort_b1_Outlet.GetArrow3DFigures(document, building.LengthUnit, building.ViewSettings.CylinderResolution, Nothing))
            instanceSketch.Figures.AddRange(bTank.ConnectionPort_b2_Inlet.GetArrow3DFigures(document, building.LengthUnit, building.ViewSettings.CylinderResolution, Nothing))
        End If

        ' The b3/b4 arrows need both conditions: the model table has the pair and no route is
        ' attached to it.
        If bTank.ModelTable.IsPortPair_b3_b4 AndAlso bTank.OutgoingPipeRouteFromPort_b3_b4 Is Nothing Then
            instanceSketch.Figures.AddRange(bTank.ConnectionPort_b3_Outlet.GetArrow3DFigures(document, building.LengthUnit, building.ViewSettings.CylinderResolution, Nothing))
            instanceSketch.Figures.AddRange(bTank.ConnectionPort_b4_Inlet.GetArrow3DFigures(document, building.LengthUnit, building.ViewSettings.CylinderResolution, Nothing))
        End If

        Return instanceSketch
    End Function

    ''' <summary>
    ''' Produces only the tank body, coloured by GetProperColor3D. GetSketch3D builds on this and
    ''' adds the port accessories and arrows.
    ''' </summary>
    Public Function GetSketch3DWithoutPipeAccessories(document As vdDocument, bTank As BufferTank, selected As Boolean, lAssemblyView As Boolean) As Architectural.Sketches.Sketch

        Dim instanceSketch As New Sketch(bTank)
        Dim building = bTank.Building
        Dim penColor = GetProperColor3D(selected)

        instanceSketch.Figures.AddRange(bTank.Model.GetModel3DFigures(document, penColor, building.LengthUnit, building.ViewSettings.ViewType3D, building.ViewSettings.CylinderResolution, lAssemblyView))
        ' The 3D body is placed with ElementMatrix(False), whereas the 2D drawing uses
        ' ElementMatrix(True).
        instanceSketch.TransformBy(bTank.ElementMatrix(False))

        Return instanceSketch

    End Function

End Class
End Namespace
