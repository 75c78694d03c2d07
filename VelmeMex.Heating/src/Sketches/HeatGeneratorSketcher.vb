' Builds the VectorDraw figures that draw a heat generator element, both in plan (2D) and in 3D.
' GetSketch2D is the entry point for plan drawing. It either draws the bare unit with a name text,
' or draws the unit together with legend blocks and leader lines; the legend path reuses the bare
' drawing and recolours it. Product-model geometry is chosen from a dictionary keyed on the
' model's exact runtime type. Split heat pumps add an indoor unit placed by its own matrix, and
' the 3D path adds pipe accessories and, when no pipe route is attached, port arrows.
#Region "Imports"

Imports VelmeMex.Architectural.Sketches.Sketcher2D
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Architectural
Imports VelmeMex.Geometry
Imports VelmeMex.Piping.Products
Imports VelmeMex.Piping.Products.ElementAccessories
Imports VelmeMex.Applications
Imports VelmeMex.Heating.Elements

#End Region

Namespace Sketches

    ''' <summary>
    ''' Each public method takes the drawing document as a parameter and returns a new Sketch owned
    ''' by the given element, so one instance can draw any number of elements.
    ''' </summary>
    Public Class HeatGeneratorSketcher
        Private document As VectorDraw.Professional.vdObjects.vdDocument

        Public Sub New(document As VectorDraw.Professional.vdObjects.vdDocument)

            Me.document = document
        End Sub

        ''' <summary>
        ''' Returns the plan sketch in one of three forms: the bare unit plus name text, the unit
        ''' with its legend(s), or no unit figures at all. Debug bounding boxes may be appended in
        ''' any of these cases.
        ''' </summary>
        Public Function GetSketch2D(document As VectorDraw.Professional.vdObjects.vdDocument,
                                    ByVal hGen As HeatGenerator,
                                    ByVal selected As Boolean,
                                    Optional ByVal sketchType As SketchType = SketchType.Normal) As Architectural.Sketches.Sketch

            Dim sketch2D As New Architectural.Sketches.Sketch(hGen)
            ' Works out to "legend hidden, or Pale, or Preview". The ElseIf below also requires
            ' Normal, so a visible legend with any other sketch type adds no element figures.
            If Not (hGen.IsLegendVisible AndAlso sketchType <> SketchType.Pale) OrElse sketchType = SketchType.Preview Then
                sketch2D.Figures.AddRange(GetSketch2DWithoutLegend(document, hGen, selected, sketchType).Figures)
                ' The draw order is applied before the name texts are added, so the texts added
                ' below keep their own draw order.
                SetDrawOrder(sketch2D.Figures, "012", SetDrawOrderMethod.ToAllFigures)
                ' Name texts appear only when the legend is hidden; a Pale or Preview sketch with
                ' a visible legend shows neither text nor legend.
                If Not hGen.IsLegendVisible Then
                    Dim elementValue As String = hGen.Name
                    If TypeOf hGen Is Elements.HeatPump Then
                        Dim hpump = DirectCast(hGen, Elements.HeatPump)
                        ' For a split pump named "HP1", the outdoor unit is labelled "HP1.OUT" at
                        ' the element point and "HP1.IN" is placed at IndoorPoint with
                        ' IndoorAngle.
                        If hpump.IsSplit Then
                            elementValue = $"{hpump.Name}.OUT"
                            Drawings.CommonSketches.AddVDTextWithObjectName(document, $"{hpump.Name}.IN", hpump.IndoorPoint, hpump.IndoorAngle, sketch2D.Figures)
                        End If
                    End If
                    Drawings.CommonSketches.AddVDTextWithObjectName(document, elementValue, hGen.Point, hGen.Angle, sketch2D.Figures)
                End If
            ElseIf hGen.IsLegendVisible AndAlso sketchType = SketchType.Normal Then
                sketch2D.Figures.AddRange(GetSketch2DWithLegend(document, hGen, selected, sketchType).Figures)
            End If
            ' Runs after either branch, and the Building null check lets elements without a
            ' building still be sketched.
            If hGen.Building IsNot Nothing AndAlso hGen.Building.ViewSettings.DebugBoundingBoxes Then
                sketch2D.Figures.AddRange(GetDebugBoundingBox(document, hGen))
            End If
            Return sketch2D
        End Function

        ''' <summary>
        ''' Produces the unit without any legend. Model figures are built in model space and moved
        ''' by ElementMatrix(True). The indoor unit and ports are added after that transform, so the
        ''' element matrix never moves them.
        ''' </summary>
        Public Function GetSketch2DWithoutLegend(document As VectorDraw.Professional.vdObjects.vdDocument, ByVal hGen As HeatGenerator, ByVal selected As Boolean, ByVal sketchType As SketchType) As Architectural.Sketches.Sketch
            Dim sketch2D As New Architectural.Sketches.Sketch(hGen)
            '
            ' Model.
            '
            sketch2D.Figures.AddRange(GetModel2dFigures(document, hGen.ProductModel, selected, sketchType))
            sketch2D.TransformBy(hGen.ElementMatrix(True))
            ' A preview draws only the outdoor model outline, without the indoor unit or
            ' connection ports.
            If sketchType <> SketchType.Preview Then
                '
                ' Indoor unit in case of split heat pump.
                '
                If TypeOf hGen Is Elements.HeatPump Then
                    Dim hpump As Elements.HeatPump = DirectCast(hGen, Elements.HeatPump)
                    If hpump.ModelTable.HeatPumpType = Heating.Products.HeatPumpTypes.Split Then
                        ' The indoor unit figures are added after the sketch-level transform, so
                        ' each one is moved individually by the indoor-unit matrix instead.
                        Dim attachedIndoorUnit = hpump.Model.GetInDoorUnit2DFigures(document, 801, selected, sketchType)
                        attachedIndoorUnit.ForEach(Sub(f) f.Transformby(hpump.ElementMatrixIndoorUnit(True)))
                        sketch2D.Figures.AddRange(attachedIndoorUnit)
                    End If
                End If
                '
                ' Connection ports
                '
                For Each iConnectionPort As ConnectionPort In hGen.GetConnectionPorts
                    ' Port sketches are always requested as SketchType.Normal, whatever sketch
                    ' type the element is drawn with.
                    sketch2D.Figures.AddRange(iConnectionPort.GetSketch2D(document, 0.0175, 0.006, True, True, True, True, SketchType.Normal))
                Next
            End If
            Return sketch2D
        End Function

        ''' <summary>
        ''' Reached only with SketchType.Normal. It draws the outdoor legend and its leader, then
        ''' the indoor legend and its leader for a split pump, and finally the bare unit recoloured
        ''' with a single pen colour.
        ''' </summary>
        Private Function GetSketch2DWithLegend(document As VectorDraw.Professional.vdObjects.vdDocument, ByVal hGen As HeatGenerator, ByVal selected As Boolean, ByVal sketchType As SketchType) As Architectural.Sketches.Sketch
            Dim sketch2D As New Architectural.Sketches.Sketch(hGen)

            Dim penColor As System.Drawing.Color = GetProperPenColor2D(selected, sketchType)
            Dim legendTextColor As System.Drawing.Color = GetProperLegendTextColor2D(selected, sketchType, hGen)
            ' The same variable is reused for the indoor legend angle further down.
            Dim angle As Double = Geometry.Angle.DToR(hGen.LegendAngle, False)
            '
            ' Outdoor unit legend.
            '
            sketch2D.Figures.AddRange(Drawings.CommonSketches.GetLegendFigures(document, hGen.LegendPoint, hGen.Name, hGen.LegendContents, hGen.LegendTextHeightFinal, hGen.LegendWidth, angle, legendTextColor, False))
            ' This leader and the indoor leader below take the legend text colour.
            sketch2D.Figures.AddRange(GetConnectionLineFromElementToLegend(document, hGen, legendTextColor))
            '
            ' Indoor unit legend in case of split system and legend is visible.
            '
            If TypeOf hGen Is Elements.HeatPump Then
                Dim hpump = DirectCast(hGen, Elements.HeatPump)
                If hpump.ModelTable.HeatPumpType = Heating.Products.HeatPumpTypes.Split Then
                    ' The indoor legend has its own visibility flag, point, angle, contents, width
                    ' and text height. It reuses the element name and the outdoor text colour.
                    If hpump.IndoorLegendVisible Then
                        angle = Geometry.Angle.DToR(hpump.IndoorLegendAngle, False)
                        'indoor Unit
                        sketch2D.Figures.AddRange(Drawings.CommonSketches.GetLegendFigures(document, hpump.IndoorLegendPoint, hpump.Name, hpump.IndoorLegendContents, hpump.IndoorLegendTextHeightFinal, hpump.IndoorLegendWidth, angle, legendTextColor, False))
                        sketch2D.Figures.AddRange(GetConnectionLineFromIndoorHeatPumpToLegend(document, hpump, legendTextColor))
                    End If
                End If
            End If
            '
            ' Heat generator.
            '
            Dim sketch2DWithoutLegends = GetSketch2DWithoutLegend(document, hGen, selected, sketchType).Figures.Select(Function(f)
                                                                                                                           f.PenColor = New VectorDraw.Professional.vdObjects.vdColor(penColor)
                                                                                                                           Return f
                                                                                                                       End Function).ToList
            sketch2D.Figures.AddRange(sketch2DWithoutLegends)

            Return sketch2D
        End Function

        ''' <summary>
        ''' Priority is Pale, then Preview, then selected, then the project setting. On the legend
        ''' path only the last two can apply, because that path is reached only with Normal.
        ''' </summary>
        Private Function GetProperLegendTextColor2D(ByVal selected As Boolean, ByVal sketchType As SketchType, ByVal hGen As HeatGenerator) As System.Drawing.Color
            If sketchType = SketchType.Pale Then
                Return System.Drawing.Color.LightGray
            ElseIf sketchType = SketchType.Preview Then
                Return System.Drawing.Color.Red
            ElseIf selected Then
                Return System.Drawing.Color.FromArgb(0, 255, 0)
            Else
                Dim legendTextColor As System.Drawing.Color = System.Drawing.Color.Black
                ' The project legend colour replaces black only when legends are set to show for
                ' all objects; in every other case the text stays black.
                If hGen.Project.HeatingSettings.ObjectLegendEnum = CentralHeating.ProjectShowObjectsLegend.ToAllObjects Then
                    legendTextColor = hGen.Project.HeatingSettings.LegendTextColor
                End If
                Return legendTextColor
            End If
        End Function

        ''' <summary>
        ''' Builds the leader from the element's bounding box to its legend's bounding box, drawn in
        ''' the given pen colour.
        ''' </summary>
        Private Function GetConnectionLineFromElementToLegend(Document As VectorDraw.Professional.vdObjects.vdDocument,
                                                      ByVal hGen As HeatGenerator, ByVal penColor As System.Drawing.Color) As _
        List(Of VectorDraw.Professional.vdPrimaries.vdFigure)

            Return GetConnectionLineFigs(Document, hGen.ElementBoundingBox, hGen.LegendBoundingBox, penColor)

        End Function

        ''' <summary>
        ''' Same as the outdoor leader, but uses the indoor unit's own bounding box and the indoor
        ''' legend's bounding box.
        ''' </summary>
        Private Function GetConnectionLineFromIndoorHeatPumpToLegend(Document As VectorDraw.Professional.vdObjects.vdDocument,
                                                      ByVal hpump As Elements.HeatPump, ByVal penColor As System.Drawing.Color) As _
                                                      List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
            Return GetConnectionLineFigs(Document, hpump.IndoorBoundingBox, hpump.IndoorLegendBoundingBox, penColor)
        End Function

        ''' <summary>
        ''' Returns three closed red polylines: the element box, the legend box and the overall box.
        ''' The legend box is drawn even when the legend is hidden.
        ''' </summary>
        Private Function GetDebugBoundingBox(Document As VectorDraw.Professional.vdObjects.vdDocument,
                                                    ByVal hGen As HeatGenerator) As List(Of VectorDraw.Professional.vdFigures.vdPolyline)
            Dim figs As New List(Of VectorDraw.Professional.vdFigures.vdPolyline)
            figs.Add(hGen.ElementBoundingBox.ToPolyline().ToVdPolyline(Document, System.Drawing.Color.Red, VectorDraw.Professional.Constants.VdConstLineWeight.LW_0, Geometry.Polyline.ClosedFlagArgument.Closed, Nothing, False, "", Nothing))
            figs.Add(hGen.LegendBoundingBox.ToPolyline().ToVdPolyline(Document, System.Drawing.Color.Red, VectorDraw.Professional.Constants.VdConstLineWeight.LW_0, Geometry.Polyline.ClosedFlagArgument.Closed, Nothing, False, "", Nothing))
            figs.Add(hGen.BoundingBox.ToPolyline().ToVdPolyline(Document, System.Drawing.Color.Red, VectorDraw.Professional.Constants.VdConstLineWeight.LW_0, Geometry.Polyline.ClosedFlagArgument.Closed, Nothing, False, "", Nothing))
            Return figs
        End Function

#Region "2D"

        ''' <summary>
        ''' Picks the drawing routine by the exact runtime type of the model. A subclass of these
        ''' models, or any other type, is not found and the lookup throws. A null model fails at
        ''' GetType. Only the matching lambda is invoked, and the dictionary is rebuilt on every
        ''' call. For heat pumps only the outdoor unit is drawn here.
        ''' </summary>
        Public Function GetModel2dFigures(document As VectorDraw.Professional.vdObjects.vdDocument, ByVal model As VelmeMex.Products.Model, ByVal selected As Boolean, ByVal sketchType As SketchType) As List(Of VectorDraw.Professional.vdPrimaries.vdFigure)

            Dim models2d = New Dictionary(Of Type, Func(Of List(Of VectorDraw.Professional.vdPrimaries.vdFigure))) From
                {
                    {GetType(Heating.Products.HeatPumpModel), Function() DirectCast(model, Heating.Products.HeatPumpModel).GetOutDoorUnit2DFigures(document, selected, sketchType)},
                    {GetType(Heating.Products.HeatBoilerModel), Function() DirectCast(model, Heating.Products.HeatBoilerModel).GetModel2DFigures(document, 801, selected, sketchType)},
                    {GetType(CrossDomain.Products.GasBoilerModel), Function() DirectCast(model, CrossDomain.Products.GasBoilerModel).GetModel2DFigures(document, 801, selected, sketchType)}
                }
            Return models2d(model.GetType()).Invoke()
        End Function

        ''' <summary>
        ''' Builds the full 3D sketch: the body via GetSketch3DWithoutPipeAccessories in assembly
        ''' mode, then inlet and outlet accessories. Unlike the 2D path, it reads Building without a
        ''' null check, so the element must have one.
        ''' </summary>
        Public Function GetSketch3D(document As VectorDraw.Professional.vdObjects.vdDocument, ByVal hGen As HeatGenerator, ByVal selected As Boolean) As Architectural.Sketches.Sketch

            Dim sketch3d As New Architectural.Sketches.Sketch(hGen)
            Dim figs3D As New List(Of VectorDraw.Professional.vdPrimaries.vdFigure)

            Dim property1 = hGen.Building

            figs3D.AddRange(GetSketch3DWithoutPipeAccessories(document, hGen, selected, True).Figures)
            sketch3d.Figures.AddRange(figs3D)
            ' Accessories are always drawn with the Right view type, not the building's
            ' ViewType3D.
            sketch3d.Figures.AddRange(hGen.InletAccessories.Get3DFigures(document, 0, True, property1.ViewSettings.CylinderResolution, Drawings.ViewTypes3D.Right, False, Nothing, Nothing, Nothing))
            sketch3d.Figures.AddRange(hGen.OutletAccessories.Get3DFigures(document, 0, True, property1.ViewSettings.CylinderResolution, Drawings.ViewTypes3D.Right, False, Nothing, Nothing, Nothing))
            '
            ' Connection arrows when no pipe is attached.
            '
            If hGen.PipeRoute Is Nothing Then
                sketch3d.Figures.AddRange(hGen.ConnectionPortInlet.GetArrow3DFigures(document, property1.LengthUnit, property1.ViewSettings.CylinderResolution, Nothing))
                sketch3d.Figures.AddRange(hGen.ConnectionPortOutlet.GetArrow3DFigures(document, property1.LengthUnit, property1.ViewSettings.CylinderResolution, Nothing))
            End If
            Return sketch3d
        End Function

        ''' <summary>
        ''' Uses the same bright green for selection as the 2D legend text; otherwise the colour is
        ''' light gray.
        ''' </summary>
        Private Function GetProperColor3D(ByVal selected As Boolean) As System.Drawing.Color
            If selected Then
                Return System.Drawing.Color.FromArgb(0, 255, 0)
            Else
                Return System.Drawing.Color.LightGray
            End If
        End Function

        ''' <summary>
        ''' 3D counterpart of GetModel2dFigures, with the same exact-type lookup and the same
        ''' failure on unmatched or null models. The selection colour is passed to the model
        ''' routines as the pen colour.
        ''' </summary>
        Private Function GetModel3dFigures(document As VectorDraw.Professional.vdObjects.vdDocument, ByVal model As VelmeMex.Products.Model, ByVal selected As Boolean, ByVal curveResolution As Integer, ByVal viewType As Drawings.ViewTypes3D, ByVal lAssemblyView As Boolean) As List(Of VectorDraw.Professional.vdPrimaries.vdFigure)

            Dim penColor As System.Drawing.Color = GetProperColor3D(selected)
            Dim models3d = New Dictionary(Of Type, Func(Of List(Of VectorDraw.Professional.vdPrimaries.vdFigure))) From
                {
                    {GetType(Heating.Products.HeatPumpModel), Function() DirectCast(model, Heating.Products.HeatPumpModel).GetOutDoorUnit3DFigures(document, penColor, 801, viewType, curveResolution, lAssemblyView)},
                    {GetType(CrossDomain.Products.GasBoilerModel), Function() DirectCast(model, CrossDomain.Products.GasBoilerModel).GetModel3DFigures(document, penColor, 801, viewType, curveResolution, lAssemblyView)},
                    {GetType(Heating.Products.HeatBoilerModel), Function() DirectCast(model, Heating.Products.HeatBoilerModel).GetModel3DFigures(document, penColor, 801, viewType, curveResolution, lAssemblyView)}
                }
            Return models3d(model.GetType()).Invoke()
        End Function

        ''' <summary>
        ''' Draws the unit body without pipe accessories. Unlike the 2D path, it uses
        ''' ElementMatrix(False) and the building's view type and cylinder resolution. The one pen
        ''' colour computed here is shared by the outdoor and indoor units.
        ''' </summary>
        Public Function GetSketch3DWithoutPipeAccessories(document As VectorDraw.Professional.vdObjects.vdDocument, ByVal hGen As HeatGenerator, ByVal selected As Boolean, ByVal lAssemblyView As Boolean) As Architectural.Sketches.Sketch
            Dim sketch3d As New Architectural.Sketches.Sketch(hGen)

            Dim property1 = hGen.Building

            Dim penColor As System.Drawing.Color = GetProperColor3D(selected)
            sketch3d.Figures.AddRange(GetModel3dFigures(document, hGen.ProductModel, selected, property1.ViewSettings.CylinderResolution, property1.ViewSettings.ViewType3D, lAssemblyView))
            sketch3d.TransformBy(hGen.ElementMatrix(False))
            '
            ' Indoor unit in case of split heat pump.
            '
            If TypeOf hGen Is Elements.HeatPump Then
                Dim hpump As Elements.HeatPump = DirectCast(hGen, Elements.HeatPump)
                If hpump.ModelTable.HeatPumpType = Heating.Products.HeatPumpTypes.Split Then
                    ' The indoor unit comes from hpump.Model, while the outdoor body comes from
                    ' ProductModel through the type lookup.
                    Dim attachedIndoorUnit = hpump.Model.GetInDoorUnit3DFigures(document, penColor, 801, property1.ViewSettings.ViewType3D, property1.ViewSettings.CylinderResolution, lAssemblyView)
                    ' As in 2D, the indoor figures are added after the sketch-level transform, so
                    ' each one is moved only by the indoor-unit matrix.
                    attachedIndoorUnit.ForEach(Sub(f) f.Transformby(hpump.ElementMatrixIndoorUnit(False)))
                    sketch3d.Figures.AddRange(attachedIndoorUnit)
                End If
            End If
            Return sketch3d
        End Function

#End Region

    End Class

    ''' <summary>
    ''' Holds only the document given at construction and defines no drawing methods of its own.
    ''' </summary>
    Public Class UFHSlabSketcher
        Private document As VectorDraw.Professional.vdObjects.vdDocument

        Public Sub New(document As VectorDraw.Professional.vdObjects.vdDocument)

            Me.document = document
        End Sub

    End Class

End Namespace
