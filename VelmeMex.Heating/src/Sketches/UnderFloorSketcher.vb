' Builds VectorDraw figure lists that draw an underfloor heating circuit in plan (2D) and in 3D.
' GetSketch2D is the entry point for plan views: it picks the with-legend or without-legend
' variant from the sketch type and the circuit's legend flag, then marks black pens as foreground.
' The with-legend variant draws the legend and its leader line, then adds the figures from
' GetSketch2DWithoutLegend. The color helpers give sketch type first priority, then selection,
' then the floor heating settings, and fall back to the circuit's perimeter color. GetSketch3D
' works on its own and lifts the pipe polylines to the floor's elevation.
Imports VelmeMex.Architectural
Imports VelmeMex.Architectural.Sketches
Imports VelmeMex.Drawings
Imports VelmeMex.Geometry
Imports VelmeMex.Heating.Elements
Imports VDrawFigs = VectorDraw.Professional.vdFigures
Imports VDrawObjs = VectorDraw.Professional.vdObjects
Imports VDrawPrims = VectorDraw.Professional.vdPrimaries

Namespace Sketches
Public Class UnderFloorSketcher
    Private document As VDrawObjs.vdDocument

    Public Sub New(document As VDrawObjs.vdDocument)
        Me.document = document
    End Sub

    ''' <summary>
    ''' Pale, Preview and hidden-legend sketches get the plain circuit. Only a Normal sketch with a
    ''' visible legend gets the legend. Any other sketch type with a visible legend adds no figures
    ''' and returns an empty sketch.
    ''' </summary>
    Public Function GetSketch2D(document As VDrawObjs.vdDocument, ufh As UnderfloorCircuit, selected As Boolean,
                                Optional sketchType As Sketcher2D.SketchType = Sketcher2D.SketchType.Normal) As Sketch
        Dim ufhSketch As New Sketch(ufh)

        If Not (ufh.IsLegendVisible AndAlso sketchType <> Sketcher2D.SketchType.Pale) OrElse sketchType = Sketcher2D.SketchType.Preview Then
            Call ufhSketch.Figures.AddRange(GetSketch2DWithoutLegend(document, ufh, selected, sketchType).Figures)
        ElseIf ufh.IsLegendVisible AndAlso sketchType = Sketcher2D.SketchType.Normal Then
            Call ufhSketch.Figures.AddRange(GetSketch2DWithLegend(document, ufh, selected, sketchType).Figures)
        End If

        ufhSketch.Figures.ForEach(
            Sub(f)
                ' An unset Color, the named Black, or an opaque black built from ARGB values
                ' (Color equality also compares known-color state, so it needs the name check) all
                ' mark the figure as foreground.
                If f.PenColor.SystemColor = New System.Drawing.Color OrElse
                f.PenColor.SystemColor = System.Drawing.Color.Black OrElse
                f.PenColor.SystemColor.Name = "ff000000" Then
                    f.PenColor.IsForGround = True
                End If
            End Sub)

        Return ufhSketch
    End Function

    ''' <summary>
    ''' Returns an empty sketch when the circuit has no floor heating settings or circuits are
    ''' hidden. Those settings must not be null before the color helpers below are called, because
    ''' they read them.
    ''' </summary>
    Public Function GetSketch2DWithoutLegend(document As VDrawObjs.vdDocument, ufh As UnderfloorCircuit,
                                             selected As Boolean,
                                             sketchType As Sketcher2D.SketchType) As Sketch
        Dim ufhSketch As New Sketch(ufh)

        Dim floorHeatingSettings As FloorHeatingSettings = ufh.FloorHeattingSettings
        If floorHeatingSettings Is Nothing OrElse
                Not floorHeatingSettings.ShowCircuits Then Return ufhSketch

        Dim perimeterColor As Color = GetProperPerimeterColor2D(selected, sketchType, ufh)
        Dim returnColor As Color = GetProperReturnColor2D(selected, sketchType, ufh)
        Dim supplyColor As Color = GetProperSupplyColor2D(selected, sketchType, ufh)

        ' The dashed perimeter appears for automatic routing, and for any selected circuit. A
        ' selected free-hand circuit therefore shows its perimeter too.
        If ufh.PipeDefinition = UnderfloorCircuit.PipeLineDefinitions.Auto Or selected Then
            Dim perimeterVdPolyline As VDrawFigs.vdPolyline =
                ufh.PerimeterPolyline.ToVdPolyline(document, perimeterColor)
            perimeterVdPolyline.LineType = document.LineTypes.FindName("DASHED")
            perimeterVdPolyline.LineTypeScale = 0.1
            ufhSketch.Figures.Add(perimeterVdPolyline)
        End If

        Dim supplyPolyline As Polyline = Nothing
        Dim returnPolyline As Polyline = Nothing

        ' Automatic routing has separate supply and return polylines, and either may be absent.
        ' Free-hand routing uses the single circuit polyline as the supply line, adds
        ' flow-direction triangles along it and leaves the return line Nothing.
        Select Case ufh.PipeDefinition
            Case UnderfloorCircuit.PipeLineDefinitions.Auto
                If Not ufh.SupplyPolyline Is Nothing Then supplyPolyline = New Polyline(ufh.SupplyPolyline)
                If Not ufh.ReturnPolyline Is Nothing Then returnPolyline = New Polyline(ufh.ReturnPolyline)
            Case UnderfloorCircuit.PipeLineDefinitions.FreeHand
                supplyPolyline = New Polyline(ufh.CircuitPolyline)
                ufhSketch.Figures.AddRange(CommonSketches.GetFlowTrianglesFigures(document, supplyPolyline, supplyColor, 0.015, 0.15))
        End Select

        If Not supplyPolyline Is Nothing Then
            Dim supplyVdPolyline As VDrawFigs.vdPolyline = supplyPolyline.ToVdPolyline(document, supplyColor)
            supplyVdPolyline.LineType = document.LineTypes.FindName(floorHeatingSettings.SupplyLine_LineType)
            supplyVdPolyline.LineTypeScale = floorHeatingSettings.Polyline_LineTypeScale

            ' The supply line gets a fillet 0.01 smaller than the return line. For example,
            ' PLineRadius 0.1 gives the supply a radius of 0.09 and the return a radius of 0.1.
            If floorHeatingSettings.DrawFillet Then supplyVdPolyline.FilletRadius(ufh.PLineRadius - 0.01)

            ufhSketch.Figures.Add(supplyVdPolyline)
        End If

        If Not returnPolyline Is Nothing Then
            Dim returnVdPolyline As VDrawFigs.vdPolyline = returnPolyline.ToVdPolyline(document, returnColor)
            returnVdPolyline.LineType = document.LineTypes.FindName(floorHeatingSettings.ReturnLine_LineType)
            returnVdPolyline.LineTypeScale = floorHeatingSettings.Polyline_LineTypeScale

            If floorHeatingSettings.DrawFillet Then returnVdPolyline.FilletRadius(ufh.PLineRadius)

            ufhSketch.Figures.Add(returnVdPolyline)
        End If

        Return ufhSketch
    End Function

    ''' <summary>
    ''' Figures are added in a fixed order: legend first, then the leader line, then the circuit
    ''' figures from GetSketch2DWithoutLegend. Each of these respects the circuit's ShowCircuits
    ''' setting.
    ''' </summary>
    Private Function GetSketch2DWithLegend(document As VDrawObjs.vdDocument, ufh As UnderfloorCircuit,
                                           selected As Boolean,
                                           sketchType As Sketcher2D.SketchType) As Sketch
        Dim ufhSketch As New Sketch(ufh)

        Dim penColor As Color = Sketcher2D.GetProperPenColor2D(selected, sketchType)
        ' When the pipe route carries more than one circuit, the route name is appended. For
        ' example, circuit "C1" on route "R2" with three circuits is labelled "C1/R2", and a sole
        ' circuit keeps just "C1".
        Dim ufhName As String =
                If _
                (
                    ufh.PipeRoute.UnderFloorCircuits.Count > 1,
                    String.Format("{0}/{1}", ufh.Name, ufh.PipeRoute.Name),
                    ufh.Name
                )
        Dim legendTextColor As Color = GetProperLegendTextColor2D(selected, sketchType, ufh)

        ' LegendAngle is passed through Angle.DToR before the legend figures are built with it.
        Dim legendAngle As Double = Angle.DToR(ufh.LegendAngle, False)
        ufhSketch.Figures.AddRange(CommonSketches.GetLegendFigures(document, ufh.LegendPoint, ufhName, ufh.LegendContents,
                                                    ufh.LegendTextHeightFinal, ufh.LegendWidth, legendAngle,
                                                    legendTextColor, False))

        'Line figure from legend to element:
        ufhSketch.Figures.AddRange(GetConnectionLineFromElementToLegend(document, ufh, legendTextColor))

        'ufh figure:
        Dim ufhFigures As List(Of VDrawPrims.vdFigure) = GetSketch2DWithoutLegend(document, ufh, selected, sketchType).Figures
        ufhSketch.Figures.AddRange(ufhFigures)

        Return ufhSketch
    End Function

    ''' <summary>
    ''' The checks run in priority order: Pale gives light gray, Preview gives red, and a selected
    ''' circuit gives pure green. Otherwise the text is black, unless the project applies its legend
    ''' text color to all objects.
    ''' </summary>
    Private Function GetProperLegendTextColor2D(selected As Boolean, sketchType As Sketcher2D.SketchType, ufh As UnderfloorCircuit) As Color
        If sketchType = Sketcher2D.SketchType.Pale Then
            Return Color.LightGray
        ElseIf sketchType = Sketcher2D.SketchType.Preview Then
            Return Color.Red
        ElseIf selected Then
            Return Color.FromArgb(0, 255, 0)
        End If

        Dim legendTextColor As Color = Color.Black
        If ufh.Project.HeatingSettings.ObjectLegendEnum = CentralHeating.ProjectShowObjectsLegend.ToAllObjects Then
            legendTextColor = ufh.Project.HeatingSettings.LegendTextColor
        End If

        Return legendTextColor
    End Function

    ''' <summary>
    ''' Uses the same priority as the legend text color. After selection, single-color mode takes
    ''' the perimeter color from the settings; in any other mode the circuit's own PerimeterColor is
    ''' used.
    ''' </summary>
    Private Function GetProperPerimeterColor2D(selected As Boolean, sketchType As Sketcher2D.SketchType,
                                               ufh As UnderfloorCircuit) As Color
        If sketchType = Sketcher2D.SketchType.Pale Then
            Return Color.LightGray
        ElseIf sketchType = Sketcher2D.SketchType.Preview Then
            Return Color.Red
        ElseIf selected Then
            Return Color.FromArgb(0, 255, 0)
        ElseIf ufh.FloorHeattingSettings.CircuitPolylineColorMode = FloorHeatingSettings.CircuitColoring.SingleColor Then
            Return ufh.FloorHeattingSettings.ColorPerimeter
        End If

        Return ufh.PerimeterColor
    End Function

    ''' <summary>
    ''' Same priority as the perimeter color. Only single-color mode gives the supply line its own
    ''' configured color; otherwise the supply line shares the circuit's PerimeterColor.
    ''' </summary>
    Private Function GetProperSupplyColor2D(selected As Boolean, sketchType As Sketcher2D.SketchType,
                                            ufh As UnderfloorCircuit) As Color
        If sketchType = Sketcher2D.SketchType.Pale Then
            Return Color.LightGray
        ElseIf sketchType = Sketcher2D.SketchType.Preview Then
            Return Color.Red
        ElseIf selected Then
            Return Color.FromArgb(0, 255, 0)
        ElseIf ufh.FloorHeattingSettings.CircuitPolylineColorMode = FloorHeatingSettings.CircuitColoring.SingleColor Then
            Return ufh.FloorHeattingSettings.ColorSupplyLine
        End If

        Return ufh.PerimeterColor
    End Function

    ''' <summary>
    ''' Same priority again. Outside single-color mode, supply, return and perimeter all end up with
    ''' the same PerimeterColor.
    ''' </summary>
    Private Function GetProperReturnColor2D(selected As Boolean, sketchType As Sketcher2D.SketchType,
                                            ufh As UnderfloorCircuit) As Color
        If sketchType = Sketcher2D.SketchType.Pale Then
            Return Color.LightGray
        ElseIf sketchType = Sketcher2D.SketchType.Preview Then
            Return Color.Red
        ElseIf selected Then
            Return Color.FromArgb(0, 255, 0)
        ElseIf ufh.FloorHeattingSettings.CircuitPolylineColorMode = FloorHeatingSettings.CircuitColoring.SingleColor Then
            Return ufh.FloorHeattingSettings.ColorReturnLine
        End If

        Return ufh.PerimeterColor
    End Function

    ''' <summary>
    ''' The leader line runs from the box enclosing the circuit's perimeter polyline to the legend's
    ''' bounding box, in the legend text color.
    ''' </summary>
    Private Function GetConnectionLineFromElementToLegend(Document As VDrawObjs.vdDocument, ufh As UnderfloorCircuit,
                                                          penColor As Color) _
        As List(Of VDrawPrims.vdFigure)
        Dim boundingBox As New Box({ufh.PerimeterPolyline})
        Return Sketcher2D.GetConnectionLineFigs(Document, boundingBox, ufh.LegendBoundingBox, penColor)
    End Function

    ''' <summary>
    ''' Unlike the 2D path, this path draws no perimeter, has no Pale or Preview handling and no
    ''' legend, and gives both lines the same fillet radius.
    ''' </summary>
    Public Function GetSketch3D(document As VDrawObjs.vdDocument, ufh As UnderfloorCircuit, selected As Boolean) _
        As Sketch
        Dim ufhSketch As New Sketch(ufh)

        Dim floorHeatingSettings As FloorHeatingSettings = ufh.FloorHeattingSettings
        If floorHeatingSettings Is Nothing OrElse
                Not floorHeatingSettings.ShowCircuits Then Return ufhSketch

        Dim SupplyColor As Color = ufh.PerimeterColor
        Dim ReturnColor As Color = ufh.PerimeterColor

        If floorHeatingSettings.CircuitPolylineColorMode = FloorHeatingSettings.CircuitColoring.SingleColor Then
            SupplyColor = floorHeatingSettings.ColorSupplyLine
            ReturnColor = floorHeatingSettings.ColorReturnLine
        End If

        ' Selection is checked last, so it overrides the single-color settings. For example, with
        ' single-color mode on and the circuit selected, both lines become green.
        If selected Then
            SupplyColor = Color.FromArgb(0, 255, 0)
            ReturnColor = Color.FromArgb(0, 255, 0)
        End If

        ' A fillet radius of 0 is used when DrawFillet is off.
        Dim fillet As Double = 0
        If floorHeatingSettings.DrawFillet Then fillet = ufh.PLineRadius

        Select Case ufh.PipeDefinition
            Case UnderfloorCircuit.PipeLineDefinitions.Auto
                If Not ufh.SupplyPolyline Is Nothing Then
                    Dim lowerPipePoly As New Polyline(ufh.SupplyPolyline)
                    ' Both pipe lines are placed at the floor elevation plus the circuit's own
                    ' elevation. For example, a floor at 3.0 with a circuit elevation of 0.05
                    ' gives Z = 3.05.
                    lowerPipePoly.AddZ(ufh.Floor.Elevation + ufh.Elevation)

                    ' The pen width is the constant 0.02 converted from unit 801 into the
                    ' building's length unit. The conversion is repeated identically in each
                    ' branch.
                    Dim conCircuitWidth As Double = Units.UnitConverter.Convert(0.02, 801, ufh.Floor.Building.LengthUnit)

                    Dim lowerPolyVdPoly As VDrawFigs.vdPolyline = lowerPipePoly.ToVdPolyline(document, SupplyColor)
                    lowerPolyVdPoly.PenWidth = conCircuitWidth
                    lowerPolyVdPoly.FilletRadius(fillet)
                    ufhSketch.Figures.Add(lowerPolyVdPoly)
                End If

                If Not ufh.ReturnPolyline Is Nothing Then
                    Dim frontPipePoly As New Polyline(ufh.ReturnPolyline)
                    frontPipePoly.AddZ(ufh.Floor.Elevation + ufh.Elevation)
                    Dim conCircuitWidth As Double = Units.UnitConverter.Convert(0.02, 801, ufh.Floor.Building.LengthUnit)

                    Dim frontPolyVdPoly As VDrawFigs.vdPolyline = frontPipePoly.ToVdPolyline(document, ReturnColor)
                    frontPolyVdPoly.PenWidth = conCircuitWidth
                    frontPolyVdPoly.FilletRadius(fillet)
                    ufhSketch.Figures.Add(frontPolyVdPoly)
                End If

            ' Free-hand circuits produce a single polyline from CircuitPolyline, drawn in the
            ' supply color, and no return line.
            Case UnderfloorCircuit.PipeLineDefinitions.FreeHand
                Dim lowerPipePoly As New Polyline(ufh.CircuitPolyline)
                lowerPipePoly.AddZ(ufh.Floor.Elevation + ufh.Elevation)

                Dim conCircuitWidth As Double = Units.UnitConverter.Convert(0.02, 801, ufh.Floor.Building.LengthUnit)

                Dim lowerPolyVdPoly As VDrawFigs.vdPolyline = lowerPipePoly.ToVdPolyline(document, SupplyColor)
                lowerPolyVdPoly.PenWidth = conCircuitWidth
                lowerPolyVdPoly.FilletRadius(fillet)
                ufhSketch.Figures.Add(lowerPolyVdPoly)
        End Select

        Return ufhSketch
    End Function
End Class
End Namespace
