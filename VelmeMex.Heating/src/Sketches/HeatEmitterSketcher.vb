' Builds VectorDraw figure sketches of heat emitters for 2D plan views and 3D views. GetSketch2D
' chooses between a plain path (GetSketch2DWithoutLegend plus a name label) and a legend path
' (GetSketch2DWithLegend, which rebuilds the plain figures and recolours them), then may append
' debug boxes and flags black or unset pens as foreground. Model figures are made in model space
' by dispatch on the exact model type and then moved by the emitter's matrix. Port symbols are
' added after that transform, so it does not move them. GetSketch3D starts from
' GetSketch3DWithoutPipeAccessories and adds accessories and port arrows.
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Architectural.Sketches
Imports VelmeMex.CrossDomain.Products
Imports VelmeMex.Drawings
Imports VelmeMex.Geometry
Imports VelmeMex.Heating.Elements
Imports VelmeMex.Heating.Products
Imports VelmeMex.Piping.Elements
Imports VelmeMex.Piping.Products
Imports VelmeMex.Products
Imports VectorDraw.Actions
Imports VectorDraw.Professional.Constants
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.vdPrimaries

Namespace Sketches
Public Class HeatEmitterSketcher

    Private document As vdDocument

    Public Sub New(ByVal document As vdDocument)
        MyBase.New()
        Me.document = document
    End Sub

    Public Function GetSketch2D(ByVal document As vdDocument, ByVal hEmit As HeatEmitter, ByVal selected As Boolean, ByVal Optional sketchType As Sketcher2D.SketchType = Sketcher2D.SketchType.Normal) As Sketch
        Dim mySketch As Sketch = New Sketch(hEmit)
        ' The plain path runs when the legend is hidden, when the sketch is a Shadow, or when it
        ' is a Preview. For example, a visible legend with Shadow or Preview takes this branch,
        ' while a visible legend with Normal takes the legend branch. A visible legend with any
        ' other non-Shadow, non-Preview type matches neither branch, and the sketch then holds
        ' only debug boxes, if any.
        If (Not (hEmit.IsLegendVisible AndAlso
                (Not sketchType = Sketcher2D.SketchType.Shadow))) OrElse
                sketchType = Sketcher2D.SketchType.Preview Then

            Dim withoutLegendSketch As Sketch = Me.GetSketch2DWithoutLegend(document, hEmit, selected, sketchType)
            mySketch.Figures.AddRange(withoutLegendSketch.Figures)
            ' The draw order is applied before the name text is appended, so the text label keeps
            ' its own order.
            Sketcher2D.SetDrawOrder(mySketch.Figures, "012")

            Dim p As Point = hEmit.Point
            ' Fan coil units and radiators anchor their label at the centre of the element box
            ' rather than at the insertion point.
            If TypeOf hEmit Is FanCoilUnit Or TypeOf hEmit Is Radiator Then p = hEmit.ElementBoundingBox.Center
            ' The name is added only when the legend is hidden, so a Shadow or Preview of an
            ' emitter with a visible legend shows neither a legend nor a name.
            If Not hEmit.IsLegendVisible Then VelmeMex.Drawings.CommonSketches.AddVDTextWithObjectName(document, hEmit.Name, p, hEmit.Angle, mySketch.Figures)
        ElseIf hEmit.IsLegendVisible AndAlso
            sketchType = Sketcher2D.SketchType.Normal Then
            'Element with Legend
            mySketch.Figures.AddRange(Me.GetSketch2DWithLegend(document, hEmit, selected, sketchType).Figures)
        End If

        'Add debug boundingboxes
        If hEmit.Building IsNot Nothing AndAlso
            hEmit.Building.ViewSettings.DebugBoundingBoxes Then
            mySketch.Figures.AddRange(Me.GetDebugBoundingBox(document, hEmit))
        End If

        ' Color equality also compares the colour's name, so an opaque black built from ARGB
        ' values is not equal to Color.Black. The check on the name "ff000000" catches that case.
        ' An unset colour equals Nothing (Color.Empty).
        mySketch.Figures.ForEach(Sub(f)
                                     If f.PenColor.SystemColor = Nothing OrElse
                                     f.PenColor.SystemColor = Color.Black OrElse
                                         f.PenColor.SystemColor.Name = "ff000000" Then
                                         f.PenColor.IsForGround = True
                                     End If
                                 End Sub)

        Return mySketch
    End Function

    Private Sub AddVDTextWithObjectName(ByVal document As vdDocument, ByVal DXAC As HeatEmitter, ByRef mySketch As Sketch)
        Dim hor As VdConstHorJust = VdConstHorJust.VdTextJustMiddle
        Dim ver As VdConstVerJust = VdConstVerJust.VdTextJustBottom
        Dim height As Double = 0.05
        Dim myAng As Double
        ' Angles above 90 are turned by 180 degrees. For example, 135 becomes -45, while 60 stays
        ' 60.
        If DXAC.Angle > 90 Then
            myAng = DXAC.Angle - 180
        Else
            myAng = DXAC.Angle
        End If
        Dim AngleInRadian As Double = Angle.DToR(myAng)
        Dim TextLabel As vdText = vdUtil.Figures.GetVDText(document, DXAC.Name,
                                      height, DXAC.Point, Color.Empty, hor, ver,
                                      AngleInRadian, "")
        mySketch.Figures.Add(TextLabel)
        ' The label is set after the text is added to the list, but the list holds the same
        ' object, so the label still applies to it.
        TextLabel.Label = "018"
    End Sub

    ''' <summary>
    ''' Makes the 2D Drawing of radiator. Then Draws this drawing on vdCollection Figures.
    ''' </summary>
    ''' <param name="hEmit"></param>
    Public Function GetSketch2DWithoutLegend(ByVal document As vdDocument, ByVal hEmit As HeatEmitter,
                                             ByVal selected As Boolean, ByVal sketchType As Sketcher2D.SketchType) As Sketch
        ' Both flags can only become True when the emitter is a FanCoilUnit. That is why the later
        ' casts cannot fail.
        Dim mySketch As New Sketch(hEmit)
        Dim isHorizontalInstallation As Boolean = False
        Dim isDuctedFCU As Boolean = False
        If TypeOf hEmit Is FanCoilUnit Then
            isHorizontalInstallation = CType(hEmit, FanCoilUnit).HorizontalInstallation
            isDuctedFCU = CType(hEmit, FanCoilUnit).IsDuctedUnit
        End If
        If isHorizontalInstallation Then
            Dim fcu As FanCoilUnit = CType(hEmit, FanCoilUnit)
            ' Horizontally installed units take their figures from the model's dedicated
            ' horizontal drawing, not from the type dispatch in GetModel2dFigures.
            mySketch.Figures.AddRange(fcu.Model.GetModel2DFiguresHorizontal(document, 801, selected, sketchType, hEmit))
        Else
            mySketch.Figures.AddRange(Me.GetModel2dFigures(document, hEmit.ProductModel, selected, sketchType))
        End If
        ' Model figures are drawn around the origin and moved into place here. Port and spigot
        ' symbols are added after this step, so the transform does not touch them.
        mySketch.TransformBy(hEmit.GetMatrix(True))
        For Each port As ConnectionPort In hEmit.GetConnectionPorts()
            ' Port symbols use fixed sizes and always the Normal sketch type, whatever sketch type
            ' the caller passed.
            mySketch.Figures.AddRange(port.GetSketch2D(document, 0.0175, 0.006, True, True, True, True, Sketcher2D.SketchType.Normal))
        Next
        ' Ducted fan coil units also show their inlet and outlet spigots, drawn with the same
        ' fixed symbol settings as the ports.
        If isDuctedFCU Then
            Dim fcu As FanCoilUnit = CType(hEmit, FanCoilUnit)
            fcu.ConnectionInletSpigots.ForEach(Sub(port)
                                                   mySketch.Figures.AddRange(port.GetSketch2D(document, 0.0175, 0.006, True, True, True, True, Sketcher2D.SketchType.Normal))
                                               End Sub)
            fcu.ConnectionOutletSpigots.ForEach(Sub(port)
                                                    mySketch.Figures.AddRange(port.GetSketch2D(document, 0.0175, 0.006, True, True, True, True, Sketcher2D.SketchType.Normal))
                                                End Sub)
        End If

        Return mySketch
    End Function

    Private Function GetSketch2DWithLegend(ByVal document As vdDocument, ByVal hEmit As HeatEmitter,
                                           ByVal selected As Boolean, ByVal sketchType As Sketcher2D.SketchType) As Sketch
        Dim mySketch As New Sketch(hEmit)
        ' The body colour starts from the selection and sketch type, but it is overwritten below
        ' when a radiator fails its output check.
        Dim myColor As Color = Sketcher2D.GetProperPenColor2D(selected, sketchType)

        If TypeOf hEmit Is Radiator Then
            Dim myRad As Radiator = hEmit
            ' A radiator is drawn red when its model's GetPn at thita_V is below Qmin60.
            If myRad.Model.GetPn(myRad.thita_V) < myRad.Qmin60 Then
                myColor = Color.Red
            End If
        End If
        ' The legend text colour also colours the line that connects the legend to the element.
        Dim myLegendTextColor As Color = GetProperLegendTextColor2D(selected, sketchType, hEmit)
        Dim myLegendAngleRad As Double = Angle.DToR(hEmit.LegendAngle)
        mySketch.Figures.AddRange(VelmeMex.Drawings.CommonSketches.GetLegendFigures(document,
                                                                   hEmit.LegendPoint, hEmit.Name,
                                                                   hEmit.LegendContents, hEmit.LegendTextHeightFinal,
                                                                   hEmit.LegendWidth, myLegendAngleRad, myLegendTextColor))
        mySketch.Figures.AddRange(Me.GetConnectionLineFromElementToLegend(document, hEmit, myLegendTextColor))

        ' Fresh plain figures are built here, unlike in GetSketch2D. This path adds neither the
        ' name label nor the draw order.
        Dim TempSketch As List(Of vdFigure) = Me.GetSketch2DWithoutLegend(document, hEmit, selected, sketchType).Figures
        ' Select mutates each figure in place and returns the same objects. Every body and port
        ' figure therefore gets the single pen colour chosen above.
        Dim mySketch1 As List(Of vdFigure) = TempSketch.Select(Function(f As vdFigure)
                                                                   f.PenColor = New vdColor(myColor)
                                                                   Return f
                                                               End Function).ToList()

        mySketch.Figures.AddRange(mySketch1)

        Return mySketch

    End Function


    ''' <summary>
    ''' The checks run in priority order: Shadow gives light grey, Preview gives red, then a
    ''' selection gives green, and otherwise the emitter's own legend colour is used. For example, a
    ''' selected emitter in a Preview is red.
    ''' </summary>
    Private Function GetProperLegendTextColor2D(ByVal selected As Boolean, ByVal sketchType As Sketcher2D.SketchType, ByVal hEmit As HeatEmitter) As Color

        If sketchType = Sketcher2D.SketchType.Shadow Then
            Return Color.LightGray
        ElseIf sketchType = Sketcher2D.SketchType.Preview Then
            Return Color.Red
        ElseIf selected Then
            Return Color.FromArgb(0, 255, 0)
        Else
            Dim myTmpLegendTextColor As Color = hEmit.LegendTextColor
            ' When the project shows legends for all objects, the project-wide legend colour
            ' replaces the emitter's own colour.
            If hEmit.Project.HeatingSettings.ObjectLegendEnum = CentralHeating.ProjectShowObjectsLegend.ToAllObjects Then
                myTmpLegendTextColor = hEmit.Project.HeatingSettings.LegendTextColor
            End If
            Return myTmpLegendTextColor
        End If

    End Function

    Private Function GetConnectionLineFromElementToLegend(ByVal Document As vdDocument, ByVal hEmit As HeatEmitter, ByVal penColor As Color) As List(Of vdFigure)
        ' The line is drawn between the element box and the legend box. Both boxes must already be
        ' current for the line to land in the right place.
        Return Sketcher2D.GetConnectionLineFigs(Document, hEmit.ElementBoundingBox, hEmit.LegendBoundingBox, penColor)
    End Function

    ''' <summary>
    ''' This returns three red outlines: the element box, the legend box and the overall box, in
    ''' that order.
    ''' </summary>
    Private Function GetDebugBoundingBox(ByVal Document As vdDocument, ByVal hEmit As HeatEmitter) As List(Of vdPolyline)
        Dim tmpPolyLines As New List(Of vdPolyline)
        tmpPolyLines.Add(hEmit.ElementBoundingBox.ToPolyline.ToVdPolyline(Document, Color.Red, VdConstLineWeight.LW_0))
        tmpPolyLines.Add(hEmit.LegendBoundingBox.ToPolyline.ToVdPolyline(Document, Color.Red, VdConstLineWeight.LW_0))
        tmpPolyLines.Add(hEmit.BoundingBox.ToPolyline.ToVdPolyline(Document, Color.Red, VdConstLineWeight.LW_0))

        Return tmpPolyLines
    End Function

    ''' <summary>
    ''' 2D figures of the product model
    ''' </summary>
    ''' <param name="document"></param>
    Public Function GetModel2dFigures(ByVal document As vdDocument, ByVal model As Model, ByVal selected As Boolean, ByVal sketchType As Sketcher2D.SketchType) As List(Of vdFigure)
        ' The lambdas delay each cast, so only the entry matching the model's runtime type ever
        ' runs. The lookup uses the exact type, so a model of any other type, including a subclass
        ' of a listed one, throws KeyNotFoundException.
        Dim dictionary As New Dictionary(Of Type, Func(Of List(Of vdFigure)))
        dictionary.Add(GetType(RadiatorModel), Function() DirectCast(model, RadiatorModel).GetModel2DFigures(document, 801, selected, sketchType))
        dictionary.Add(GetType(FCUModel), Function() DirectCast(model, FCUModel).GetModel2DFigures(document, 801, selected, sketchType))
        dictionary.Add(GetType(DHWBoilerModel), Function() DirectCast(model, DHWBoilerModel).GetModel2DFigures(document, 801, selected, sketchType))

        ' A Nothing model fails here at GetType before any lookup.
        Return dictionary(model.GetType)()
    End Function


    Public Function GetSketch3D(ByVal document As vdDocument, ByVal hEmit As HeatEmitter, ByVal selected As Boolean) As Sketch
        Dim mySketch As New Sketch(hEmit)
        Dim ElemFig As New List(Of vdFigure)
        Dim myBuilding As VelmeMex.Architectural.Elements.Building = hEmit.Building
        ' The body is always built with the assembly view set to True.
        ElemFig.AddRange(Me.GetSketch3DWithoutPipeAccessories(document, hEmit, selected, True).Figures)
        mySketch.Figures.AddRange(ElemFig)
        ' A thermostatic head model is passed only to the inlet accessories, and only for
        ' radiators that have one. In every other case the value stays Nothing.
        Dim hdlt As VelmeMex.Piping.Products.PipeAccessoryModel = Nothing
        If TypeOf hEmit Is Radiator Then
            Dim myRad As Radiator = hEmit
            mySketch.Figures.AddRange(myRad.GetKitAccessory3Dfigures(document, selected).Figures)
            If myRad.HasThermostaticHead Then hdlt = myRad.ThermostaticHead.Model
        End If

        ' Accessories use the building's cylinder resolution, so hEmit.Building must not be
        ' Nothing here. The 2D path, by contrast, checks for it.
        mySketch.Figures.AddRange(hEmit.InletAccessories.Get3DFigures(document, 0, True, myBuilding.ViewSettings.CylinderResolution,
                                                                    ViewTypes3D.Axonometric3D, False, hdlt))

        mySketch.Figures.AddRange(hEmit.OutletAccessories.Get3DFigures(document, 0, True, myBuilding.ViewSettings.CylinderResolution,
                                                                       ViewTypes3D.Axonometric3D, False))
        'add arrows to connections points
        If hEmit.PipeRoute Is Nothing Then
            mySketch.Figures.AddRange(hEmit.ConnectionPortInlet.GetArrow3DFigures(document, myBuilding.LengthUnit, myBuilding.ViewSettings.CylinderResolution, Nothing))
            mySketch.Figures.AddRange(hEmit.ConnectionPortOutlet.GetArrow3DFigures(document, myBuilding.LengthUnit, myBuilding.ViewSettings.CylinderResolution, Nothing))
        End If

        If TypeOf hEmit Is FanCoilUnit Then
            Dim fcu As FanCoilUnit = CType(hEmit, FanCoilUnit)

            ' For ducted units, an arrow is added for each chilled-water port that has a pipe link
            ' but no pipe. These arrows use millimetres and a resolution of 18 rather than the
            ' building's settings.
            If fcu.IsDuctedUnit Then
                For Each CPort As ConnectionPort In hEmit.GetConnectionPorts
                    'get for each connectionPort...get boiler to Port Pipe
                    Dim myBoilerToP As PipeLink = hEmit.GetPipeLink(CPort)
                    If myBoilerToP IsNot Nothing Then
                        If myBoilerToP.Pipe = Nothing Then
                            If CPort.ConnectionType = ConnectionPort.ConnectionTypes.ChilledWater Then
                                mySketch.Figures.AddRange(CPort.GetArrow3DFigures(document, Units.Length.mm, 18, Nothing))
                            End If
                        End If
                    End If
                Next
            End If
        End If
        Return mySketch
    End Function

    ''' <summary>
    ''' The 3D body is light grey normally and pure green when selected. This pen colour is passed
    ''' to every model type.
    ''' </summary>
    Private Function GetProperColor3D(ByVal selected As Boolean) As Color
        Dim penColor As Color
        If Not selected Then
            penColor = Color.LightGray
        Else
            penColor = Color.FromArgb(0, 255, 0)
        End If

        Return penColor
    End Function

    ''' <summary>
    ''' 3D figures of the product model
    ''' </summary>
    ''' <param name="document"></param>
    ''' <param name="model"></param>
    ''' <param name="selected"></param>
    ''' <param name="curveResolution"></param>
    ''' <param name="viewType"></param>
    ''' <param name="lAssemblyView"></param>
    ''' <returns></returns>
    Public Function GetModel3dFigures(ByVal document As vdDocument, ByVal model As VelmeMex.Products.Model,
                                      ByVal selected As Boolean, ByVal curveResolution As Integer,
                                      ByVal viewType As ViewTypes3D, ByVal lAssemblyView As Boolean,
                                      ByVal hEmit As HeatEmitter) As List(Of vdFigure)

        Dim penColor As Color = GetProperColor3D(selected)
        Dim dictionary As New Dictionary(Of Type, Func(Of List(Of vdFigure)))
        ' The view type is already a ViewTypes3D, so the conversion changes nothing. The dispatch
        ' works like the one in GetModel2dFigures, with the same KeyNotFoundException for unlisted
        ' types.
        dictionary.Add(GetType(RadiatorModel), Function() DirectCast(model, RadiatorModel).GetModel3DFigures(document, penColor, 801, CType(viewType, ViewTypes3D), curveResolution, lAssemblyView))
        dictionary.Add(GetType(DHWBoilerModel), Function() DirectCast(model, DHWBoilerModel).GetModel3DFigures(document, penColor, 801, CType(viewType, ViewTypes3D), curveResolution, lAssemblyView))
        ' Only fan coil models also receive the emitter itself.
        dictionary.Add(GetType(FCUModel), Function() DirectCast(model, FCUModel).GetModel3DFigures(document, penColor, 801, CType(viewType, ViewTypes3D), curveResolution, lAssemblyView, hEmit))

        Return dictionary(model.GetType)()
    End Function

    Public Function GetSketch3DWithoutPipeAccessories(ByVal document As vdDocument, ByVal hEmit As HeatEmitter, ByVal selected As Boolean, ByVal lAssemblyView As Boolean) As Sketch
        Dim mySketch As New Sketch(hEmit)
        Dim myBuilding As VelmeMex.Architectural.Elements.Building = hEmit.Building
        ' The resolution and 3D view type come from the building's view settings, so the emitter
        ' must belong to a building.
        mySketch.Figures.AddRange(Me.GetModel3dFigures(document, hEmit.ProductModel, selected,
                                                       myBuilding.ViewSettings.CylinderResolution,
                                                       myBuilding.ViewSettings.ViewType3D, lAssemblyView, hEmit))
        ' The 3D placement uses GetMatrix(False), while the 2D sketch uses GetMatrix(True).
        mySketch.TransformBy(hEmit.GetMatrix(False))
        Return mySketch
    End Function

End Class
End Namespace
