' Builds the VectorDraw figures that show a DX air conditioner element in 2D plan views and in 3D.
' GetSketch2D picks one of two paths from legend visibility and sketch type. The first draws the
' unit with plain name labels. The second draws it with a legend block and a connection line, and
' recolors the unit geometry. Both paths take product-model figures built in local coordinates and
' move them with the element matrix. Split systems also get indoor-unit figures, their own ".IN"
' label or legend, and extra port arrows in 3D. Model figures come from a per-call lookup keyed on
' the model's exact runtime type.
Imports Infragistics.Win
Imports VelmeMex.Architectural.Sketches
Imports VectorDraw.Geometry
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.vdPrimaries
Imports VelmeMex.Architectural.Sketches.Sketcher2D
Imports VelmeMex.Architectural.Sketches.Legend
Imports VelmeMex.CrossDomain.Products
Imports VelmeMex.Drawings

Namespace Sketches
Public Class DXAirConditionerSketcher
    Dim document As vdDocument

    Sub New(document As vdDocument)
        Me.document = document
    End Sub

    ''' <summary>
    ''' Entry point for 2D drawing; it returns a new Sketch owned by dxAC and does not add to an
    ''' existing one. Debug bounding boxes are appended last, whichever path ran.
    ''' </summary>
    Public Function GetSketch2D(document As vdDocument, dxAC As Elements.DXAirConditioner, selected As Boolean,
               Optional sketchType As Sketcher2D.SketchType = Sketcher2D.SketchType.Regular2D) As Architectural.Sketches.Sketch
        Dim sketch As New Architectural.Sketches.Sketch(dxAC)

        ' The plain path runs when the legend is hidden, for any ShadowPlan sketch and for any
        ' Selection sketch. For example, a visible legend with ShadowPlan still lands here, but it
        ' gets no name text because IsLegendVisible is True.
        If Not (dxAC.IsLegendVisible AndAlso sketchType <> Sketcher2D.SketchType.ShadowPlan) _
            OrElse sketchType = SketchType.Selection Then
            'No Legend
            sketch.Figures.AddRange(GetSketch2DWithoutLegend(document, dxAC, selected, sketchType).Figures)
            ' Draw order is applied before the name texts are added, so the texts below are not
            ' part of that call.
            SetDrawOrder(sketch.Figures, "012")

            If dxAC.IsLegendVisible = False Then
                ' For a split system named "AC1" the outdoor label reads "AC1.OUT" and the indoor
                ' label below reads "AC1.IN". Other unit types show the bare name.
                Drawings.CommonSketches.AddVDTextWithObjectName(document, If(TypeOf dxAC Is Elements.DXAirConditionerSplitSystem, $"{dxAC.Name}.OUT", dxAC.Name),
                   dxAC.Point, dxAC.Angle, sketch.Figures)

                If TypeOf dxAC Is Elements.DXAirConditionerSplitSystem Then
                    Dim split As Elements.DXAirConditionerSplitSystem = dxAC
                    Drawings.CommonSketches.AddVDTextWithObjectName(document, $"{split.Name}.IN",
                       split.IndoorPoint, split.IndoorAngle, sketch.Figures)
                End If
            End If

        ElseIf dxAC.IsLegendVisible AndAlso sketchType = SketchType.Regular2D Then
            ' Only Regular2D reaches the legend path. A visible legend with any sketch type not
            ' handled above adds no unit figures at all.
            sketch.Figures.AddRange(GetSketch2DWithLegend(document, dxAC, selected, sketchType).Figures)
        End If

        If dxAC.Building IsNot Nothing AndAlso dxAC.Building.ViewSettings.DebugBoundingBoxes Then sketch.Figures.AddRange(GetDebugBoundingBox(document, dxAC))

        Return sketch
    End Function

    ''' <summary>
    ''' Builds the unit geometry without legend or name text. It is also reused by the legend path,
    ''' which recolors the figures it returns.
    ''' </summary>
    Public Function GetSketch2DWithoutLegend(document As vdDocument, dxAC As Elements.DXAirConditioner, selected As Boolean, sketchType As Sketcher2D.SketchType) As Architectural.Sketches.Sketch
        Dim sketch As New Architectural.Sketches.Sketch(dxAC)
        ' The model figures are in the product's local coordinates until the transform below
        ' places them.
        sketch.Figures.AddRange(GetModel2dFigures(document, dxAC.ProductModel, selected, sketchType))

        ' The whole sketch is transformed here, so anything added after this line must be
        ' transformed on its own.
        sketch.TransformBy(dxAC.ElementMatrix(True))

        ' Selection sketches contain only the main model figures: no indoor unit and no connection
        ' ports.
        If sketchType = SketchType.Selection Then
            Return sketch
        End If

        If TypeOf dxAC Is Elements.DXAirConditionerSplitSystem Then
            'Indoor Unit
            With CType(dxAC, Elements.DXAirConditionerSplitSystem)
                Dim indoorUnitModel As Products.DXAirConditionerSplitSystemModel = dxAC.ProductModel
                Dim tempList = indoorUnitModel.GetInDoorUnit2DFigures(document, selected, sketchType)
                ' The indoor figures are added after the sketch transform, so each one gets the
                ' same element matrix individually.
                tempList.ForEach(Sub(f) f.Transformby(dxAC.ElementMatrix(True)))
                sketch.Figures.AddRange(tempList)
            End With
        End If

        For Each cp In dxAC.GetConnectionPorts
            ' Ports are always drawn as Regular2D, whatever sketchType was requested.
            sketch.Figures.AddRange(cp.GetSketch2D(document, 0.0175, 0.006, True, True, True, True, SketchType.Regular2D))
        Next

        Return sketch
    End Function


    ''' <summary>
    ''' Legend figures use the legend text color, while the unit geometry is forced to the pen
    ''' color. The legend figures go in first and the unit geometry last.
    ''' </summary>
    Private Function GetSketch2DWithLegend(document As vdDocument, dxAC As Elements.DXAirConditioner, selected As Boolean, sketchType As Sketcher2D.SketchType) As Architectural.Sketches.Sketch
        Dim sketch As New Architectural.Sketches.Sketch(dxAC)
        Dim penColor = Architectural.Sketches.Sketcher2D.GetProperPenColor2D(selected, sketchType)
        ' The text color also colors the leader lines from the element and from the indoor unit to
        ' their legends.
        Dim textColor = GetProperLegendTextColor2D(selected, sketchType, dxAC)

        Dim legendAngleR = Geometry.Angle.DToR(dxAC.LegendAngle, False)
        Dim name = If(TypeOf dxAC Is Elements.DXAirConditionerSplitSystem, $"{dxAC.Name}.OUT", dxAC.Name)
        ' The outdoor legend uses the same ".OUT" naming rule as the plain labels.
        sketch.Figures.AddRange(Drawings.CommonSketches.GetLegendFigures(document,
                                      dxAC.LegendPoint,
                                      name, dxAC.LegendContents, dxAC.LegendTextHeightFinal,
                                      dxAC.LegendWidth, legendAngleR, textColor, False))

        'Add connection line from legendBoundingBox to ElementBoundingBox
        sketch.Figures.AddRange(GetConnectionLineFromElementToLegend(document, dxAC, textColor))

        If TypeOf dxAC Is Elements.DXAirConditionerSplitSystem Then
            Dim split As Elements.DXAirConditionerSplitSystem = dxAC
            ' The indoor legend and its connection line are drawn only when the split's own
            ' IndoorLegendVisible flag is set, independent of the outdoor legend.
            If split.IndoorLegendVisible Then
                sketch.Figures.AddRange(Drawings.CommonSketches.GetLegendFigures(document,
                                      split.IndoorLegendPoint,
                                      $"{split.Name}.IN", split.IndoorLegendContents, split.IndoorLegendTextHeightFinal,
                                      split.IndoorLegendWidth, Geometry.Angle.DToR(split.IndoorLegendAngle, False), textColor, False))

                'Add connection line from legendBoundingBox to ElementBoundingBox
                sketch.Figures.AddRange(GetConnectionLineFromIndoorSplitToLegend(document, split, textColor))
            End If
        End If

        ' The selector sets PenColor on each figure and returns that same figure, so the figures
        ' from the plain path are recolored in place rather than copied.
        Dim baseList = GetSketch2DWithoutLegend(document, dxAC, selected, sketchType).Figures.Select(
            Function(ByVal f)
                f.PenColor = New vdColor(penColor)
                Return f
            End Function).ToList

        sketch.Figures.AddRange(baseList)
        Return sketch
    End Function

    ''' <summary>
    ''' Checks run in priority order: ShadowPlan gives light gray, then Selection gives red, then
    ''' selected gives green. Otherwise the color is black, unless the project shows legends for all
    ''' objects, in which case the project's LegendTextColor is used.
    ''' </summary>
    Private Function GetProperLegendTextColor2D(selected As Boolean, sketchType As Sketcher2D.SketchType, dxAC As Elements.DXAirConditioner) As Color
        If sketchType = SketchType.ShadowPlan Then Return Color.LightGray
        If sketchType = SketchType.Selection Then Return Color.Red
        If selected Then Return Color.FromArgb(0, 255, 0)
        Dim returnColor As Color = Color.Black
        'legend area
        If dxAC.Project.HeatingSettings.ObjectLegendEnum = CentralHeating.ProjectShowObjectsLegend.ToAllObjects Then returnColor = dxAC.Project.HeatingSettings.LegendTextColor
        Return returnColor
    End Function


    ''' <summary>
    ''' Add connection line from legendBoundingBox to ElementBoundingBox
    ''' </summary>
    Private Function GetConnectionLineFromElementToLegend(Document As vdDocument, dxAC As Elements.DXAirConditioner, penColor As Color) As List(Of vdFigure)
        Return Sketcher2D.GetConnectionLineFigs(Document, dxAC.ElementBoundingBox, dxAC.LegendBoundingBox, penColor)
    End Function


    ''' <summary>
    ''' Add connection line from legendBoundingBox to ElementBoundingBox
    ''' </summary>
    Private Function GetConnectionLineFromIndoorSplitToLegend(Document As vdDocument, split As Elements.DXAirConditionerSplitSystem, penColor As Color) As List(Of vdFigure)
        Return Sketcher2D.GetConnectionLineFigs(Document, split.IndoorBoundingBox, split.IndoorLegendBoundingBox, penColor)
    End Function

    ''' <summary>
    ''' Returns three red outlines: the element box, the legend box and the overall bounding box,
    ''' each converted to a vdPolyline in the given document.
    ''' </summary>
    Private Function GetDebugBoundingBox(Document As vdDocument, dxAC As Elements.DXAirConditioner) As List(Of vdPolyline)
        Dim list As New List(Of vdPolyline)
        list.Add(dxAC.ElementBoundingBox.ToPolyline.ToVdPolyline(Document, Color.Red))
        list.Add(dxAC.LegendBoundingBox.ToPolyline.ToVdPolyline(Document, Color.Red))
        list.Add(dxAC.BoundingBox.ToPolyline.ToVdPolyline(Document, Color.Red))
        Return list
    End Function

    ''' <summary>
    ''' Dispatches on the model's runtime type. A split-system model yields only its outdoor-unit
    ''' figures here; callers add the indoor unit separately.
    ''' </summary>
    Public Function GetModel2dFigures(document As vdDocument, model As VelmeMex.Products.Model, selected As Boolean, sketchType As Sketcher2D.SketchType) As List(Of vdFigure)

        Dim productClassesAndFunctions As New Dictionary(Of Type,
                Func(Of List(Of vdFigure)))
        productClassesAndFunctions.Add(GetType(Products.DXAirConditionerSplitSystemModel),
                                       Function() CType(model, Products.DXAirConditionerSplitSystemModel).GetOutDoorUnit2DFigures(
                                       document, selected, sketchType))
        productClassesAndFunctions.Add(GetType(Products.DXAirConditionerOutDoorUnitModel),
                                       Function() CType(model, Products.DXAirConditionerOutDoorUnitModel).GetOutDoorUnit2DFigures(
                                       document, selected, sketchType))
        productClassesAndFunctions.Add(GetType(Products.DXAirConditionerInDoorUnitModel),
                                       Function() CType(model, Products.DXAirConditionerInDoorUnitModel).GetInDoorUnit2DFigures(
                                       document, selected, sketchType))
        ' The lookup is by exact runtime type, so a model of any other type, including a subclass
        ' of the three keys, makes the indexer throw KeyNotFoundException. Only the matching
        ' lambda runs, so the cast inside it cannot fail.
        Return productClassesAndFunctions(model.GetType).Invoke
    End Function

    ''' <summary>
    ''' Requires dxAC.Building to be set, since its length unit and view settings are read without a
    ''' check.
    ''' </summary>
    Public Function GetSketch3D(document As vdDocument, dxAC As Elements.DXAirConditioner, selected As Boolean) As Architectural.Sketches.Sketch
        Dim sketch As New Architectural.Sketches.Sketch(dxAC)

        Dim pipeAccessoryFigures As New List(Of vdFigure)
        Dim building = dxAC.Building

        ' The model is built in assembly-view mode here, with lAssemblyView set to True.
        pipeAccessoryFigures.AddRange(GetSketch3DWithoutPipeAccessories(document, dxAC, selected, True).Figures)

        'We add them to the figures list => they are not transformed with the (local) PipeAccesory matrix
        'This serves the IFC export, so the pipeAccessorie's custom catalog block is not rotated again
        sketch.Figures.AddRange(pipeAccessoryFigures)
        ' The port arrows are appended untransformed by this method. They come straight from the
        ' port objects on the model.
        sketch.Figures.AddRange(dxAC.ConnectionPortInletOnModel.GetArrow3DFigures(document, building.LengthUnit,
         building.ViewSettings.CylinderResolution))
        sketch.Figures.AddRange(dxAC.ConnectionPortOutletOnModel.GetArrow3DFigures(document, building.LengthUnit,
                                                             building.ViewSettings.CylinderResolution))
        ' Split systems add arrows for both indoor-unit ports after the outdoor ones.
        If TypeOf dxAC Is Elements.DXAirConditionerSplitSystem Then
            Dim split As Elements.DXAirConditionerSplitSystem = dxAC
            'indoor unit
            sketch.Figures.AddRange(split.ConnectionOutletPortOnInDoorModel.GetArrow3DFigures(document, building.LengthUnit,
                                     building.ViewSettings.CylinderResolution))
            sketch.Figures.AddRange(split.ConnectionInletPortOnInDoorModel.GetArrow3DFigures(document, building.LengthUnit,
                             building.ViewSettings.CylinderResolution))
        End If
        Return sketch
    End Function

    Private Function GetProperColor3D(selected As Boolean) As Color
        ' Selected units are green in 3D and all others light gray; unlike 2D, there is no red or
        ' sketch-type case.
        If selected Then Return Color.FromArgb(0, 255, 0)
        Return Color.LightGray
    End Function

    ''' <summary>
    ''' Same exact-type dispatch as GetModel2dFigures, with the same failure for unlisted types.
    ''' Note that viewType is passed to the model methods before curveResolution.
    ''' </summary>
    Private Function GetModel3DFiguresPlusPorts(document As vdDocument, model As VelmeMex.Products.Model, selected As Boolean,
                                                curveResolution As Integer,
                                                viewType As ViewTypes3D, lAssemblyView As Boolean) As List(Of vdFigure)
        Dim penColor As Color = GetProperColor3D(selected)
        Dim productClassesAndFunctions As New Dictionary(Of Type,
                Func(Of List(Of vdFigure)))
        productClassesAndFunctions.Add(GetType(Products.DXAirConditionerSplitSystemModel),
                        Function() CType(model, Products.DXAirConditionerSplitSystemModel).GetOutDoorUnit3DFiguresPlusPorts(
                        document, penColor, 801, viewType, curveResolution, lAssemblyView))
        productClassesAndFunctions.Add(GetType(Products.DXAirConditionerOutDoorUnitModel),
                        Function() CType(model, Products.DXAirConditionerOutDoorUnitModel).GetOutDoorUnit3DFiguresPlusPorts(
                        document, penColor, 801, viewType, curveResolution, lAssemblyView))
        productClassesAndFunctions.Add(GetType(Products.DXAirConditionerInDoorUnitModel),
                        Function() CType(model, Products.DXAirConditionerInDoorUnitModel).GetInDoorUnit3DFiguresPlusPorts(
                        document, penColor, 801, viewType, curveResolution, lAssemblyView))
        Return productClassesAndFunctions(model.GetType).Invoke
    End Function

    ''' <summary>
    ''' The 3D counterpart of GetSketch2DWithoutLegend. It uses ElementMatrix(False) where the 2D
    ''' path uses ElementMatrix(True).
    ''' </summary>
    Public Function GetSketch3DWithoutPipeAccessories(document As vdDocument, dxAC As Elements.DXAirConditioner, selected As Boolean, lAssemblyView As Boolean) As Architectural.Sketches.Sketch
        Dim sketch As New Architectural.Sketches.Sketch(dxAC)

        Dim building = dxAC.Building
        Dim penColor As Color = GetProperColor3D(selected)
        ' The building's cylinder resolution is used as the curve resolution for every model
        ' figure.
        sketch.Figures.AddRange(GetModel3DFiguresPlusPorts(document, dxAC.ProductModel, selected, building.ViewSettings.CylinderResolution,
                                                  building.ViewSettings.ViewType3D, lAssemblyView))

        'Transform the 2D product drawing-part to the real local position (X, Y and Z)
        sketch.TransformBy(dxAC.ElementMatrix(False))

        If TypeOf dxAC Is Elements.DXAirConditionerSplitSystem Then
            With CType(dxAC, Elements.DXAirConditionerSplitSystem)
                Dim indoorUnitModel As Products.DXAirConditionerSplitSystemModel = dxAC.ProductModel
                Dim tempList = indoorUnitModel.GetInDoorUnit3DFiguresPlusPorts(document, penColor, 801, building.ViewSettings.ViewType3D, building.ViewSettings.CylinderResolution, lAssemblyView)
                ' As in 2D, the indoor figures are added after the sketch transform, so each gets
                ' the element matrix on its own.
                tempList.ForEach(Sub(f) f.Transformby(dxAC.ElementMatrix(False)))
                sketch.Figures.AddRange(tempList)
            End With
        End If

        Return sketch
    End Function

End Class
End Namespace
