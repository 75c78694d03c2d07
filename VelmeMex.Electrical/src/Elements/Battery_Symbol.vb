' Places a battery from the product catalog at a point on a floor plan, shows that model's catalog
' and technical data through read-only properties and a text legend, and draws the battery in 2D
' and 3D. The constructor takes the project's default battery model and picks the room that
' contains the point. UpdateGeometry builds the element, legend and combined bounding boxes from
' the model's dimensions, the point and the angle, so the boxes stay stale until it runs again
' after any of these change. GetSketchWithoutLegend draws the model's 2D figures, places them with
' ElementMatrix and turns each circle into an anchor point. GetSketch then adds the legend, a
' connector line and optional debug boxes on top.
Imports VelmeMex.Architectural
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Architectural.Sketches
Imports VelmeMex.Data
Imports VelmeMex.DataTypes
Imports VelmeMex.Drawings
Imports VelmeMex.Electrical.Products
Imports VelmeMex.Electrical.Sketches
Imports VelmeMex.Geometry
Imports VelmeMex.Products
Imports VectorDraw.Geometry
Imports VectorDraw.Professional.Constants
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.vdPrimaries

Namespace Elements

    Public Class Battery_Symbol
        Inherits VelmeMex.Architectural.Elements.Equipment_Symbol
        Implements IHasProductReferences

        Public Overrides Sub Initialize()
            MyBase.Initialize()
        End Sub


#Region "Serializable parameters"

        ''' <summary>
        ''' The model is held in an ObjectReference wrapper, and GetProductReferences passes that
        ''' wrapper itself, not the model, to ProductReference.
        ''' </summary>
        Private _Model As New ObjectReference
        Public Property Model As BatteryModel
            Get
                Return _Model.Obj
            End Get
            Set(value As BatteryModel)
                _Model.Obj = value
            End Set
        End Property

        'Implement IHasProductReferences interface
        Public Function GetProductReferences() As IList(Of IProductReference) Implements IHasProductReferences.GetProductReferences
            ' A new list with exactly one reference, for the model, is built on each call, and
            ' Nothing fills the second argument.
            Return New List(Of IProductReference) From {
               New ProductReference(Me, Nothing, _Model)
           }
        End Function

        'Battery installed on the symbol
        Protected _Battery As New ObjectReference
        Public Property Battery As Battery
            Get
                Return _Battery.Obj
            End Get
            Set
                ' Setting a battery also overwrites Model with that battery's model. Assigning
                ' Nothing clears the battery but leaves Model as it was, and Model can be set on
                ' its own later, so the two can differ.
                _Battery.Obj = Value
                If Value IsNot Nothing Then
                    Model = Value.Model
                End If
            End Set
        End Property

#End Region

#Region "Schemas"

        Public ReadOnly Property ModelURL As String
            Get
                Return Model?.ProductDataSheet
            End Get
        End Property

        ''' <summary>
        ''' Each schema field goes with the property declared right after it and gives a symbol, a
        ''' number format and a category tag. The catalog fields use "Cat_Model" and the technical
        ''' fields use "Cat_TechnicalData".
        ''' </summary>
        Private _ModelSeriesSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "N0", Decimal.MinValue, Decimal.MaxValue, , , , , "Cat_Model")
        Public ReadOnly Property ModelSeries As String
            Get
                Return Model?.Table.CategoryName
            End Get
        End Property

        Private ReadOnly Property _ModelFamilySchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "N0", Decimal.MinValue, Decimal.MaxValue, , , , , "Cat_Model")
        ''' <summary>
        ''' Assigning ModelFamily does nothing, because the getter always reads the name of the
        ''' model's table. The same holds for ModelName below.
        ''' </summary>
        Public Property ModelFamily As String
            Get
                Return Model?.Table.Name
            End Get
            Set(value As String)
            End Set
        End Property


        Private _ModelNameSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "N0", Decimal.MinValue, Decimal.MaxValue, , , , , "Cat_Model")
        Public Property ModelName As String
            Get
                Return Model?.Name
            End Get
            Set(value As String)
            End Set
        End Property

        Private _ManufacturerNameSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "N0", Decimal.MinValue, Decimal.MaxValue, , , , , "Cat_Model")
        Public ReadOnly Property ManufacturerName As String
            Get
                Return Model?.Table.ManufacturerName
            End Get
        End Property

        Private _ModelDimensionsSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "", Decimal.MinValue, Decimal.MaxValue, , , , , "Cat_Model")
        ''' <summary>
        ''' Formats the three millimetre dimensions with no decimals and group separators. For
        ''' example, Length 600.4, Height 1200 and Depth 250 give "600x1,200x250 mm" under an
        ''' English culture.
        ''' </summary>
        Public ReadOnly Property ModelDimensions As String
            Get
                Return $"{Length:N0}x{Height:N0}x{Depth:N0} mm"
            End Get
        End Property

        Private _WeightSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "Wt", "N1", Decimal.MinValue, Decimal.MaxValue, , , , , "Cat_Model")
        Private _WeightUnit As Integer = 1101
        Public ReadOnly Property Weight As Double 'Kg
            Get
                Return Model?.Weight
            End Get
        End Property

        Private _NumberOfModulesSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "N0", Decimal.MinValue, Decimal.MaxValue, , , , , "Cat_TechnicalData")
        Public ReadOnly Property NumberOfModules As Integer
            Get
                Return Model?.NumberOfModules
            End Get
        End Property


        Private _RatedVoltageSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "Vn", "N0", Decimal.MinValue, Decimal.MaxValue, , , , , "Cat_TechnicalData")
        Private _RatedVoltageUnit As Integer = 4001
        Public ReadOnly Property RatedVoltage As Double '[V]
            Get
                Return Model?.RatedVoltage
            End Get
        End Property

        Private _CapacitySchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "N2", Decimal.MinValue, Decimal.MaxValue, , , , , "Cat_TechnicalData")
        Private _CapacityUnit As Integer = 5401
        Public ReadOnly Property Capacity As Double 'kWh
            Get
                Return Model?.Capacity
            End Get
        End Property

        Private _VoltageRangeSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "", Decimal.MinValue, Decimal.MaxValue, , , , , "Cat_TechnicalData")
        Public ReadOnly Property VoltageRange As String
            Get
                Return Model?.VoltageRange
            End Get
        End Property

        ''' <summary>
        ''' Passes the millimetre length and the building's length unit to
        ''' Units.ConvertDimensionsToLength. GetElementBoundingBox uses LengthU and DepthU for the
        ''' plan footprint.
        ''' </summary>
        Public ReadOnly Property LengthU As Double
            Get
                Return Units.ConvertDimensionsToLength(Me.Length, Building.LengthUnit)
            End Get
        End Property

        Public ReadOnly Property DepthU As Double
            Get
                Return Units.ConvertDimensionsToLength(Me.Depth, Building.LengthUnit)
            End Get
        End Property

        Public ReadOnly Property HeightU As Double
            Get
                Return Units.ConvertDimensionsToLength(Me.Height, Building.LengthUnit)
            End Get
        End Property


        ''' <summary>
        ''' Length, Height and Depth are read straight from the model in millimetres and feed both
        ''' ModelDimensions and the converted U properties.
        ''' </summary>
        Public ReadOnly Property Length As Double 'mm
            Get
                Return Model?.Length
            End Get
        End Property

        Public ReadOnly Property Height As Double 'mm
            Get
                Return Model?.Height
            End Get
        End Property


        Public ReadOnly Property Depth As Double 'mm
            Get
                Return Model?.Depth
            End Get
        End Property

#End Region

#Region "Methods"

        ''' <summary>
        ''' Leaves Model, Battery and Room unset. In that state the string getters that use Model?.
        ''' return Nothing.
        ''' </summary>
        Public Sub New()
        End Sub

        Public Sub New(ByVal Point As Point, ByVal Project As ElectricalProject)
            MyBase.New(Point, Project.Building)
            ' The model comes from the project's electrical settings, and elevation starts at zero
            ' relative to the floor.
            Model = Project.ElectricalSettings.DefaultBatteryModel
            Elevation = 0
            ' Only rooms on the active floor are checked, with a 0.05 tolerance. The first room
            ' that contains the point wins, and if none does, Room keeps its earlier value.
            For Each Room As Room In Project.Building.GetRooms(Project.Building.ActiveFloor)
                If Room.IsPointInside(Point, 0.05) Then
                    Me.Room = Room
                    Exit For
                End If
            Next
        End Sub

        ''' <summary>
        ''' Refreshes the element and legend boxes first, because the combined box is built from
        ''' them.
        ''' </summary>
        Public Overrides Sub UpdateGeometry(Optional ByVal Args As Object = Nothing)

            'Updates Bounding box for the symbol
            _ElementBoundingBox = GetElementBoundingBox()

            'Updates Bounding box for the legend
            _LegendBoundingBox = GetLegendBoundingBox()


            ' The combined box starts as the element box and grows to take in the legend box only
            ' while the legend is visible, so a hidden legend never enlarges it.
            _BoundingBox = VelmeMex.Geometry.Box.FromBoxes(
                   {_ElementBoundingBox}
               )
            If LegendVisible Then
                _BoundingBox.ExpandToInclude(_LegendBoundingBox)
            End If

        End Sub

        Private Function GetElementBoundingBox() As VelmeMex.Geometry.Box
            ' The footprint is a LengthU by DepthU rectangle at Point, rotated by Angle. Height
            ' plays no part in the plan box.
            Dim p As New Geometry.Rectangle(LengthU, DepthU, Point, Angle)
            Return New VelmeMex.Geometry.Box({p.ToPolyline()})
        End Function


        ''' <summary>
        ''' Rotates about Z by Angle, converted from degrees to radians, and then translates to the
        ''' element's point. Because the rotation comes first, figures built around the origin turn
        ''' in place before they are moved.
        ''' </summary>
        Private ReadOnly Property ElementMatrix(Optional ByVal LimitOn2D As Boolean = False) As Matrix
            Get
                Dim Mt As New Matrix

                Dim LocalDeltaPoint As New Point(Point)
                ' For 3D, the element elevation and the floor elevation are added to the point's
                ' Z. For example, Z 0, Elevation 0.5 and floor elevation 3 give 3.5. With
                ' LimitOn2D the point's own Z is kept.
                If Not LimitOn2D Then LocalDeltaPoint.Z += (Elevation + Floor.Elevation)
                Mt.RotateZMatrix(Angle.DToR())

                Mt.TranslateMatrix(LocalDeltaPoint.TogPoint)
                Return Mt
            End Get
        End Property

#End Region

#Region "Sketching"

        Public Overrides ReadOnly Property ResourceFile As String
            Get
                Return "Electrical.Elements.Battery"
            End Get
        End Property


        ''' <summary>
        ''' Builds four legend lines. For example, Capacity 5.123 and RatedVoltage 51.2 give
        ''' "Capacity=5.12 kWh" and "Vn =51 VDC". ModelName and VoltageRange come straight from the
        ''' model.
        ''' </summary>
        Public Overrides ReadOnly Property LegendInfoLines As List(Of String)
            Get
                Dim s As New List(Of String)
                s.Add(ModelName)
                s.Add($"Capacity={Capacity:N2} kWh")
                s.Add($"Vn ={RatedVoltage:N0} VDC")
                s.Add(VoltageRange)
                Return s
            End Get
        End Property

        ''' <summary>
        ''' Starts from the legend-free sketch so the symbol and its anchor points are built the
        ''' same way in both paths, then appends the legend figures.
        ''' </summary>
        Public Overrides Function GetSketch(ByVal Document As vdDocument, ByVal selected As Boolean, sketchType As Architectural.Sketches.Sketcher2D.SketchType, Optional ByVal forFloor As Floor = Nothing) As Sketch
            Dim Sk As New Sketch(Me)

            Sk.Figures.AddRange(GetSketchWithoutLegend(Document, selected, sketchType).Figures)


            If LegendVisible Then
                Dim Legendcolor As Color = System.Drawing.Color.Black
                If selected Then
                    Legendcolor = System.Drawing.Color.FromArgb(0, 255, 0)
                End If
                ' The sketch-type colors are assigned after the selection color, so x-ray and
                ' blueprint sketches replace the green selection color on the legend.
                If sketchType = Architectural.Sketches.Sketcher2D.SketchType.xraySketch Then
                    Legendcolor = System.Drawing.Color.LightGray
                ElseIf sketchType = Architectural.Sketches.Sketcher2D.SketchType.blueprintSketch Then
                    Legendcolor = System.Drawing.Color.Red
                End If
                Dim legendFigs As List(Of vdFigure) = CommonSketches.GetLegendFigures(Document, LegendPoint, Me.Name, LegendInfoLines, LegendTextHeight, LegendWidth, LegendAngle.DToR(), Legendcolor)
                Sk.Figures.AddRange(legendFigs)

                'Draws the line between the legend and the symbol
                Sk.Figures.AddRange(Sketcher.GetConnectionLineFigs(Document, ElementBoundingBox, LegendBoundingBox, Legendcolor))
            End If

            ' When the building's view settings ask for it, the combined, element and legend boxes
            ' are drawn as closed red polylines.
            If Building IsNot Nothing AndAlso Building.ViewSettings.DebugBoundingBoxes Then
                Dim BoundingBoxPoly As vdPolyline =
                    BoundingBox.ToPolyline().ToVdPolyline(Document, System.Drawing.Color.Red, VdConstLineWeight.vdLW_0, Geometry.Polyline.ClosedFlagArgument.Closed)
                BoundingBoxPoly.Label = "099"

                Dim ElementBoundingBoxPoly As vdPolyline =
                    ElementBoundingBox.ToPolyline().ToVdPolyline(Document, System.Drawing.Color.Red, VdConstLineWeight.vdLW_0, Geometry.Polyline.ClosedFlagArgument.Closed)
                ElementBoundingBoxPoly.Label = "099"


                Dim vdLegendPoly As vdPolyline =
                    LegendBoundingBox.ToPolyline().ToVdPolyline(Document, System.Drawing.Color.Red, VdConstLineWeight.vdLW_0, Geometry.Polyline.ClosedFlagArgument.Closed)
                vdLegendPoly.Label = "099"
                Sk.Figures.Add(BoundingBoxPoly)
                Sk.Figures.Add(ElementBoundingBoxPoly)
                Sk.Figures.Add(vdLegendPoly)
            End If

            'Ensures to print hatched figures as background
            Sk.Figures.ForEach(
                            Sub(f As vdFigure)
                                ' Three checks catch an unset color, Color.Black and an ARGB black
                                ' whose name is "ff000000". Color equality also compares names, so
                                ' a black made with FromArgb does not equal Color.Black.
                                Dim c As Color = f.PenColor.SystemColor
                                If c = Nothing OrElse f.PenColor.SystemColor = Color.Black OrElse f.PenColor.SystemColor.Name = "ff000000" Then f.PenColor.IsForGround = True
                            End Sub
                            )
            Return Sk
        End Function

        ''' <summary>
        ''' Provides a sketch of the element.
        ''' </summary>
        ''' <param name="Document">The document for which the figures need to be created.</param>
        ''' <param name="selected">The element is drawn in the selection color.</param>
        Public Overrides Function GetSketchWithoutLegend(ByVal Document As vdDocument, ByVal selected As Boolean, sketchType As Architectural.Sketches.Sketcher2D.SketchType) As Architectural.Sketches.Sketch
            Dim Sk As New Sketch(Me)

            ' The line color defaults to black and the fill to the element's Color, and selection
            ' turns only the fill green.
            Dim Linecolor As Color = System.Drawing.Color.Black
            Dim FillColor As Color = Color

            If selected Then
                FillColor = Color.FromArgb(0, &HFF, 0)
            End If

            ' X-ray and blueprint sketches set a white fill after the selection step, so a
            ' selected symbol shows no green fill in these modes.
            If sketchType = Architectural.Sketches.Sketcher2D.SketchType.xraySketch Then
                Linecolor = System.Drawing.Color.LightGray
                FillColor = System.Drawing.Color.White
            ElseIf sketchType = Architectural.Sketches.Sketcher2D.SketchType.blueprintSketch Then
                Linecolor = System.Drawing.Color.Red
                FillColor = System.Drawing.Color.White
            End If

            ' The model's figures are built in the building's length unit with the chosen colors
            ' and the element's alpha blending, then placed with the 2D matrix so they keep the
            ' point's Z.
            Sk.Figures.AddRange(Me.Model.GetModel2DFigures(Document, Building.LengthUnit, Linecolor, FillColor, AlphaBlending))

            Sk.TransformBy(ElementMatrix(True))

            ' Anchor points are rebuilt from scratch on every 2D sketch, so they always follow the
            ' current model figures and placement.
            AnchorPoints.Clear()

            'Adds an anchor point to each circle for later reference
            For Each fig As vdFigure In Sk.Figures
                ' Each circle's transformed center becomes an anchor point tagged with the
                ' element's name. Its Z is dropped, since only x and y are copied.
                If TypeOf fig Is vdCircle Then
                    Dim vc As vdCircle = CType(fig, vdCircle)
                    Dim taPoint As New Point(vc.Center.x, vc.Center.y)
                    Dim outletPoint As New aPoint(taPoint, Me) With {.Tag = Me.Name}
                    AnchorPoints.Add(outletPoint)
                End If
            Next

            Return Sk
        End Function

        ''' <summary>
        ''' The 3D fill is light gray, or green when selected, and it ignores the sketch type. The
        ''' view type and cylinder resolution come from the building's view settings.
        ''' </summary>
        Public Overrides Function GetSketch3D(ByVal Document As vdDocument, ByVal selected As Boolean) As Sketch
            Dim MySketch As New Sketch(Me)

            Dim FillColor As Color = Color.LightGray

            If selected Then
                FillColor = Color.FromArgb(0, &HFF, 0)
            End If

            MySketch.Figures.AddRange(Me.Model.GetModel3DFigures(Document, FillColor, Building.LengthUnit, Building.ViewSettings.ViewType3D, Building.ViewSettings.CylinderResolution))

            ' Uses the full matrix, so the 3D figures sit at the element elevation plus the floor
            ' elevation.
            MySketch.TransformBy(ElementMatrix())


            Return MySketch
        End Function

#End Region

    End Class


End Namespace
