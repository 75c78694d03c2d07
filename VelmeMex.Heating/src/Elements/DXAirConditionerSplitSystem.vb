' Models a split air conditioner as an outdoor unit, whose placement comes from the
' DXAirConditioner base, plus a separately placed indoor unit that has its own legend box. Indoor
' placement and legend settings live in typed holders (TDouble, TDoubleU, TBoolean) that carry
' format, bounds and category data, while read-only SchemaInfo fields describe the model-derived
' performance strings. UpdateGeometry rebuilds the outdoor, legend, indoor and indoor-legend
' boxes, merges them into one overall box, and adds pipe links to the indoor unit's gas and liquid
' ports. Hit-testing, selection and outline members read those cached boxes, so they show the
' state from the last UpdateGeometry call. ElementMatrixIndoorUnit places both the indoor ports
' and the indoor sketch.
Imports VectorDraw.Geometry
Imports VelmeMex.Geometry
Imports VelmeMex.Heating.Products
Imports VelmeMex.Piping.Products
Imports VelmeMex.Piping.Elements
Imports VelmeMex.Products
Imports VelmeMex.Units
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.DataTypes

Namespace Elements
    Public Class DXAirConditionerSplitSystem
        Inherits DXAirConditioner

#Region "Public Members"

#Region "Layout Members"

        ''' <summary>
        ''' Insertion point of the indoor unit, kept apart from the outdoor point held by the base;
        ''' it stays a default Point unless the full constructor or the IndoorPoint setter assigns
        ''' one.
        ''' </summary>
        Protected _IndoorPoint As New Point()
        ''' <summary>
        ''' Indoor rotation in degrees, built with default 0, a degree suffix, N1 format, the 0 to
        ''' 360 pair and a step of 1; it is grouped under the indoor layout category.
        ''' </summary>
        Protected _IndoorAngle As New TDouble(0,
                                             "°",
                                             "N1",
                                             0D,
                                             360D,
                                             1D,
                                             You.IndoorAngle,
                                             WorldGeo.IndoorAngleDescription,
                                             True,
                                             "Cat_LayoutIndoorUnit",
                                             SchemaInfo.PropType.Numeric,
                                             True,
                                             "")


        ''' <summary>
        ''' Indoor elevation above the floor, built with unit code 801, N3 format, the -100 to 100
        ''' pair and a 0.1 step; ElementMatrixIndoorUnit adds it to the floor elevation to raise the
        ''' indoor ports in 3D.
        ''' </summary>
        Protected _IndoorElevation As New TDoubleU(0,
                                                  801,
                                                  "",
                                                  "N3",
                                                  -100,
                                                  100,
                                                  0.1,
                                                  You.IndoorElevation,
                                                  WorldGeo.IndoorElevationDescription,
                                                  True,
                                                  "Cat_LayoutIndoorUnit",
                                                  SchemaInfo.PropType.Numeric,
                                                  True,
                                                  "")


        ''' <summary>
        ''' Defaults to True, but the outdoor-only constructor switches it off; it decides whether
        ''' the indoor legend counts toward the overall box, the grips, hit-testing, selection and
        ''' the outline.
        ''' </summary>
        Protected _IndoorLegendVisible As New TBoolean(True,
                                                     True,
                                                     You.IndoorLegendVisible,
                                                     WorldGeo.IndoorLegendVisibleDescription,
                                                     "Cat_LegendBoxIndoorUnit",
                                                     SchemaInfo.PropType.Boolean,
                                                     "YesNo",
                                                     "")

        ''' <summary>
        ''' Bottom-left corner of the indoor legend box, the anchor that GetIndoorLegendBoundingBox
        ''' measures from.
        ''' </summary>
        Protected _IndoorLegendPoint As New Point()
        ''' <summary>
        ''' Legend rotation in degrees, bounded like the indoor angle; GetIndoorLegendBoundingBox
        ''' converts it to radians with DToR.
        ''' </summary>
        Protected _IndoorLegendAngle As New TDouble(0,
                                                   "°",
                                                   "N1",
                                                   0D,
                                                   360D,
                                                   1D,
                                                   You.IndoorLegendAngle,
                                                   WorldGeo.IndoorLegendAngleDescription,
                                                   True,
                                                   "Cat_LegendBoxIndoorUnit",
                                                   SchemaInfo.PropType.Numeric,
                                                   True,
                                                   "")


        ''' <summary>
        ''' Base legend text height, default 0.1, with unbounded Decimal limits; it sets both the
        ''' legend width (16 times) and the line spacing (1.7 times).
        ''' </summary>
        Protected _IndoorLegendTextHeight As New TDoubleU(0.1,
                                                   801,
                                                   "",
                                                   "",
                                                   Decimal.MinValue,
                                                   Decimal.MaxValue,
                                                   1,
                                                   You.IndoorLegendTextHeight,
                                                   WorldGeo.IndoorLegendTextHeightDescription,
                                                   True,
                                                   "Cat_LegendBoxIndoorUnit",
                                                   SchemaInfo.PropType.Numeric,
                                                   False,
                                                   "")


        ''' <summary>
        ''' Cached boxes that only UpdateGeometry rebuilds; the hit-test, selection and outline
        ''' members read them as they stand.
        ''' </summary>
        Protected _IndoorBoundingBox As New VelmeMex.Geometry.Box()
        Protected _IndoorLegendBoundingBox As New VelmeMex.Geometry.Box()

#End Region

#End Region

#Region "Private Members"
#End Region

#Region "ReadOnly Members"

        ''' <summary>
        ''' Display-only descriptors for the formatted performance strings; the heating values use
        ''' Cat_HeatingPower and the cooling values Cat_CoolingPower, all as ReadOnlyText.
        ''' </summary>
        Private ReadOnly _COPSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "COP", "", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "Cat_HeatingPower", SchemaInfo.PropType.ReadOnlyText, False, "")
        Private ReadOnly _SCOPSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "SCOP", "", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "Cat_HeatingPower", SchemaInfo.PropType.ReadOnlyText, False, "")
        Private ReadOnly _AnnualConsumption_HeatingSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "Cat_HeatingPower", SchemaInfo.PropType.ReadOnlyText, False, "")
        Private ReadOnly _EERSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "EER", "", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "Cat_CoolingPower", SchemaInfo.PropType.ReadOnlyText, False, "")
        Private ReadOnly _SEERSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "SEER", "", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "Cat_CoolingPower", SchemaInfo.PropType.ReadOnlyText, False, "")
        Private ReadOnly _AnnualConsumption_CoolingSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "Cat_CoolingPower", SchemaInfo.PropType.ReadOnlyText, False, "")

        ''' <summary>
        ''' Read-only descriptors for the indoor point and the indoor legend point, placed in the
        ''' indoor layout and indoor legend categories.
        ''' </summary>
        Public ReadOnly _IndoorPointSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "Cat_LayoutIndoorUnit", SchemaInfo.PropType.ReadOnlyText, False, "")
        Public ReadOnly _IndoorLegendPointSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "Cat_LegendBoxIndoorUnit", SchemaInfo.PropType.ReadOnlyText, False, "")

#End Region

#Region "Constructors"
        ''' <summary>
        ''' Leaves every indoor field at its declared default.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub
        ''' <summary>
        ''' Places only the outdoor unit; the indoor point stays at its default and the indoor
        ''' legend is hidden, so it does not widen the overall box.
        ''' </summary>
        Public Sub New(ByVal Name As String,
                       ByVal point As Point,
                       ByVal angle As Double,
                       ByVal elevation As Double,
                       ByVal Model As DXAirConditionerSplitSystemModel,
                       ByVal fFloor As Floor, ByVal room As Room, ByVal Project As HeatingProject)
            MyBase.New(Name, point, angle, elevation, Model, fFloor, room, Project)
            IndoorLegendVisible = False
        End Sub

        ''' <summary>
        ''' Outdoor placement goes to the base constructor; the indoor placement and the legend
        ''' anchor are set here.
        ''' </summary>
        Public Sub New(ByVal Name As String, ByVal outdoorPoint As Point, ByVal outdoorAngle As Double, ByVal outdoorElevation As Double,
                       ByVal indoorPoint As Point, ByVal indoorAngle As Double, ByVal indoorElevation As Double,
                       ByVal Model As DXAirConditionerSplitSystemModel, ByVal fFloor As Floor, ByVal room As Room, ByVal Project As HeatingProject)
            MyBase.New(Name, outdoorPoint, outdoorAngle, outdoorElevation, Model, fFloor, room, Project)
            ' A copy is stored, so later edits to the caller's point do not move the indoor unit.
            Me.IndoorPoint = New Point(indoorPoint)
            Me.IndoorAngle = indoorAngle
            Me.IndoorElevation = indoorElevation
            ' The offset 0.4 is given in unit code 801 and converted into the building's length
            ' unit; fFloor and its Building must be non-null here.
            Dim distance As Double = Units.UnitConverter.Convert(0.4, 801, fFloor.Building.LengthUnit)
            ' Puts the legend anchor straight up (angle pi/2) from the given indoor point, at the
            ' converted distance.
            Me.IndoorLegendPoint = indoorPoint.Polar(Math.PI / 2, distance)
        End Sub


#End Region

#Region "Properties"

#Region "Model related properties "

        ''' <summary>
        ''' Typed view of the base ProductTable; assigning a table also calls SizeModel.
        ''' </summary>
        Public Property ModelTable() As DXAirConditionerSplitSystemTable
            Get
                Return CType(ProductTable, DXAirConditionerSplitSystemTable)
            End Get
            Set(ByVal value As DXAirConditionerSplitSystemTable)
                ProductTable = CType(value, DXAirConditionerSplitSystemTable)
                SizeModel()
            End Set
        End Property

        ''' <summary>
        ''' Typed view of the base ProductModel; CType raises an exception if the base holds an
        ''' object of an unrelated type.
        ''' </summary>
        Public Property Model() As DXAirConditionerSplitSystemModel
            Get
                Return CType(ProductModel, DXAirConditionerSplitSystemModel)
            End Get
            Set(ByVal value As DXAirConditionerSplitSystemModel)
                ProductModel = CType(value, DXAirConditionerSplitSystemModel)
            End Set
        End Property

        ''' <summary>
        ''' Formats the model COP with two decimals, for example 3.456 gives "3.46"; zero or
        ''' negative values show as "-".
        ''' </summary>
        Public ReadOnly Property COP() As String
            Get
                Dim c As Double = CType(Model?.COP, Double)
                If (c > 0) Then
                    Return String.Format("{0:N2}", c)
                End If
                Return "-"
            End Get
        End Property

        ''' <summary>
        ''' Same rule as COP: two decimals when positive, otherwise "-".
        ''' </summary>
        Public ReadOnly Property SCOP() As String
            Get
                Dim c As Double = CType(Model?.SCOP, Double)
                If (c > 0) Then
                    Return String.Format("{0:N2}", c)
                End If
                Return "-"
            End Get
        End Property

        ''' <summary>
        ''' Rounds to a whole number with grouping and appends kWh/a, for example 1234.6 gives
        ''' "1,235 kWh/a" in a culture that uses comma grouping; zero or negative values show as
        ''' "-".
        ''' </summary>
        Public ReadOnly Property AnnualConsumption_Heating() As String
            Get
                Dim c As Double = CType(Model?.AnnualConsumption_Heating, Double)
                If (c > 0) Then
                    Return String.Format("{0:N0} kWh/a", c)
                End If
                Return "-"
            End Get
        End Property

        ''' <summary>
        ''' Two decimals when positive, otherwise "-".
        ''' </summary>
        Public ReadOnly Property EER() As String
            Get
                Dim c As Double = CType(Model?.EER, Double)
                If (c > 0) Then
                    Return String.Format("{0:N2}", c)
                End If
                Return "-"
            End Get
        End Property

        ''' <summary>
        ''' Two decimals when positive, otherwise "-".
        ''' </summary>
        Public ReadOnly Property SEER() As String
            Get
                Dim c As Double = CType(Model?.SEER, Double)
                If (c > 0) Then
                    Return String.Format("{0:N2}", c)
                End If
                Return "-"
            End Get
        End Property

        ''' <summary>
        ''' Whole number with a kWh/a suffix when positive, otherwise "-".
        ''' </summary>
        Public ReadOnly Property AnnualConsumption_Cooling() As String
            Get
                Dim c As Double = CType(Model?.AnnualConsumption_Cooling, Double)
                If (c > 0) Then
                    Return String.Format("{0:N0} kWh/a", c)
                End If
                Return "-"
            End Get
        End Property

#End Region

#Region "Layout Properties"

        'updates the element geometry , pipe links etc..
        Public Overrides Sub UpdateGeometry(Optional Args As Object = Nothing)
            ' The base update runs first; the boxes assigned below then replace this class's
            ' cached geometry.
            MyBase.UpdateGeometry(Args)

            Me._ElementBoundingBox = Me.GetElementBoundingBox
            Me._LegendBoundingBox = Me.GetLegendBoundingBox


            ' The overall box starts from the outdoor body alone and is widened step by step
            ' below.
            Me._BoundingBox = VelmeMex.Geometry.Box.FromBoxes(Me._ElementBoundingBox)

            ' The outdoor legend widens the box only while it is visible.
            If (Me.IsLegendVisible) Then Me._BoundingBox.ExpandToInclude(Me._LegendBoundingBox)

            ' Both indoor boxes are recomputed on every call, even while the indoor legend is
            ' hidden, so they are current when it is shown again.
            Me._IndoorBoundingBox = Me.GetInDoorUnitBoundingBox
            Me._IndoorLegendBoundingBox = Me.GetIndoorLegendBoundingBox()


            ' The indoor body always widens the overall box, while the indoor legend does so only
            ' when visible.
            Me._BoundingBox.ExpandToInclude(Me._IndoorBoundingBox)
            If (Me.IndoorLegendVisible) Then Me._BoundingBox.ExpandToInclude(Me._IndoorLegendBoundingBox)
            'we have one pipe link from dx outlet to the indoor unit
            Dim PipeLinkOUtdxOutlet As PipeLink =
                    New PipeLink(Me, Me.ConnectionOutletPortOnInDoorModel)

            'we have one pipe link from IUTdxInlet to the dx unit
            Dim PipeLinkDxInlet As PipeLink = New PipeLink(Me, Me.ConnectionInletPortOnInDoorModel)

            ' Two links are added: one to the indoor unit's liquid port and one to its gas port.
            Me._PipeLinks.Add(PipeLinkDxInlet)
            Me._PipeLinks.Add(PipeLinkOUtdxOutlet)

            ' Refreshes the geometry of the link collection after the new links are added.
            Me._PipeLinks.UpdateGeometry()
        End Sub
        ''' <summary>
        ''' Each read transforms the model's outdoor liquid port by the element matrix and names it
        ''' "&lt;Name&gt;.OU.Liquid"; Nothing is passed on if the transform yields none.
        ''' </summary>
        Public Overrides ReadOnly Property ConnectionPortOutletOnModel As ConnectionPort
            Get
                Dim cnp = Model.ConnectionPortOU_Liquid.GetNewTransformed(Me.ElementMatrix)
                If IsNothing(cnp) Then Return Nothing
                cnp.Name = $"{Name}.OU.Liquid"
                Return cnp
            End Get
        End Property
        ''' <summary>
        ''' Same pattern for the outdoor gas port, named "&lt;Name&gt;.OU.Gas".
        ''' </summary>
        Public Overrides ReadOnly Property ConnectionPortInletOnModel As ConnectionPort
            Get
                Dim cnp = Model.ConnectionPortOU_Gas.GetNewTransformed(Me.ElementMatrix)
                If IsNothing(cnp) Then Return Nothing
                cnp.Name = $"{Name}.OU.Gas"
                Return cnp
            End Get
        End Property

        'outlet Pipe link is connected to the Indoor Unit Gas port
        Public ReadOnly Property ConnectionOutletPortOnInDoorModel As ConnectionPort
            Get
                ' Uses the full 3D indoor matrix (LimitOn2D False), so the port sits at indoor
                ' elevation plus floor elevation.
                Dim cnp = Model.ConnectionPortIU_Gas.GetNewTransformed(Me.ElementMatrixIndoorUnit(False))
                If IsNothing(cnp) Then Return Nothing
                cnp.Name = $"{Name}.IU.Gas"
                Return cnp
            End Get
        End Property
        'Inlet Pipe link is connected to the Indoor Unit Liquid port
        Public ReadOnly Property ConnectionInletPortOnInDoorModel As ConnectionPort
            Get
                ' Same pattern for the indoor liquid port, named "<Name>.IU.Liquid".
                Dim cnp = Model.ConnectionPortIU_Liquid.GetNewTransformed(Me.ElementMatrixIndoorUnit(False))
                If IsNothing(cnp) Then Return Nothing
                cnp.Name = $"{Name}.IU.Liquid"
                Return cnp
            End Get
        End Property
        ''' <summary>
        ''' Outdoor footprint: a LengthU by DepthU rectangle at the outdoor point and angle, wrapped
        ''' in a box.
        ''' </summary>
        Private Function GetElementBoundingBox() As VelmeMex.Geometry.Box
            Dim r As New Geometry.Rectangle(Me.LengthU, Me.DepthU, Me.Point, Me.Angle)
            Return New VelmeMex.Geometry.Box(r.ToPolyline)
        End Function

        ''' <summary>
        ''' Model is dereferenced directly, so a model must be assigned before UpdateGeometry runs.
        ''' </summary>
        Private Function GetInDoorUnitBoundingBox() As VelmeMex.Geometry.Box

            ' The model's indoor length and depth are converted into the building's length unit
            ' before the rectangle is built.
            Dim unitLength As Double = ConvertDimensionsToLength(Model.IU_Length, Me.Building.LengthUnit)
            Dim unitDepth As Double = ConvertDimensionsToLength(Model.IU_Depth, Me.Building.LengthUnit)

            Dim r As New Geometry.Rectangle(unitLength, unitDepth, Me.IndoorPoint, Me.IndoorAngle)
            Return New VelmeMex.Geometry.Box(r.ToPolyline)
        End Function

        Protected Function GetIndoorLegendBoundingBox() As VelmeMex.Geometry.Box
            ' Worked example: with a text height of 0.1, the line step is 0.17, the 3 lines give a
            ' height of 0.51, and IndoorLegendWidth is 1.6.
            Dim dY As Double = Me.IndoorLegendTextHeight * 1.7              'line separation
            Dim legendHeight As Double = Me.IndoorLegendLines * dY

            'Next two points are on the angle of the outline line according to legend box angle property
            Dim rightBottomPoint As Point = Me.IndoorLegendPoint.Polar(DToR(Me.IndoorLegendAngle, False), Me.IndoorLegendWidth)
            ' Climbs from the bottom-right corner at right angles to the legend direction, by the
            ' full legend height.
            Dim rightTopPoint As Point = rightBottomPoint.Polar(DToR(Me.IndoorLegendAngle, False) + Math.PI / 2, legendHeight)
            'Next two points are on the angle of the outline line according to legend box angle property +90 degrees
            Dim topPoint As Point = Me.IndoorLegendPoint.Polar(DToR(Me.IndoorLegendAngle, False) + Math.PI / 2, legendHeight)
            ' Encloses all four corners. At angle 0 with the anchor at the origin and the numbers
            ' above, the corners are (0,0), (1.6,0), (1.6,0.51) and (0,0.51).
            Return VelmeMex.Geometry.Box.FromPoints(rightBottomPoint, rightTopPoint, topPoint, Me.IndoorLegendPoint)
        End Function

        ''' <summary>
        ''' Returns the Indoor pipe transforming matrix that transforms from global coordinates to local (element const)
        ''' </summary>
        ''' <remarks></remarks>
        Public ReadOnly Property ElementMatrixIndoorUnit(Optional LimitOn2D As Boolean = False) As VectorDraw.Geometry.Matrix
            Get
                ' Works on a copy, so raising Z does not change the stored IndoorPoint.
                Dim PointIndoor As Point = New Point(IndoorPoint)

                ' Only the 3D form adds indoor and floor elevation; the 2D form keeps the stored Z
                ' for the plan sketch.
                If Not LimitOn2D Then PointIndoor.Z += Me.IndoorElevation + Me.Floor.Elevation                                   'We set angle and the base point

                ' A unit-length line from the base point along the negated indoor angle gives the
                ' direction the local X axis is turned onto.
                Dim ReferenceLine As Geometry.Line = New Geometry.Line(PointIndoor, PointIndoor.Polar(DToR(-Me.IndoorAngle, False), 1), "")

                'Second we define the sketch to local matrix (vertical sketch)

                Dim Vector1 As VectorDraw.Geometry.Vector = New VectorDraw.Geometry.Vector(New gPoint(0, 0, 0), New gPoint(1, 0, 0))

                'The Transform matrix from Sketch to Local (vertical sketch)

                Dim TransformationMatrix As VectorDraw.Geometry.Matrix = MatrixUtil.GetTransformationMatrixFromRotation(Vector1, ReferenceLine.ToVdVector, PointIndoor.TogPoint)
                ' The matrix is built from the unit X vector, that reference direction and the
                ' base point; each read builds a new one from the current indoor fields.
                Return TransformationMatrix
            End Get
        End Property
        ''' <summary>
        ''' Each read builds a new list holding the indoor catalogue number and the inner dimensions
        ''' text.
        ''' </summary>
        Public ReadOnly Property IndoorLegendContents() As List(Of String)
            Get
                Return New List(Of String) From {IndoorUnitCatalogueNo, ModelInnerDimensions}
            End Get
        End Property

#Region "Layout Properties"
        ''' <summary>
        ''' Gets or sets the point in model space.
        ''' </summary>
        ''' <remarks></remarks>
        Public Property IndoorPoint() As Point
            Get
                Return Me._IndoorPoint
            End Get
            Set(ByVal value As Point)
                ' Stores the given point reference as is, unlike the full constructor, which
                ' copies it.
                Me._IndoorPoint = value
            End Set
        End Property
        ''' <summary>
        ''' Gets or sets the angle in degrees.
        ''' </summary>
        ''' <remarks></remarks>
        Public Property IndoorAngle() As Double
            Get
                Return Me._IndoorAngle.Value
            End Get
            Set(ByVal value As Double)
                Me._IndoorAngle.Value = value
            End Set
        End Property
        ''' <summary>
        ''' Gets or sets the elevation from floor.
        ''' </summary>
        ''' <remarks></remarks>
        Public Property IndoorElevation() As Double
            Get
                Return Me._IndoorElevation.Value
            End Get
            Set(ByVal value As Double)
                Me._IndoorElevation.Value = value
            End Set
        End Property
        ''' <summary>
        ''' Gets the indoor unit's BoundingBox
        ''' </summary>
        ''' <remarks></remarks>
        Public ReadOnly Property IndoorBoundingBox() As VelmeMex.Geometry.Box
            Get
                Return Me._IndoorBoundingBox
            End Get
        End Property
#End Region
#Region "Legend Properties"
        ''' <summary>
        ''' Gets or sets if the indoor unit's legend is visible.
        ''' </summary>
        ''' <remarks></remarks>
        Public Property IndoorLegendVisible() As Boolean
            Get
                Return Me._IndoorLegendVisible.Value
            End Get
            Set(ByVal value As Boolean)
                Me._IndoorLegendVisible.Value = value
            End Set
        End Property
        ''' <summary>
        ''' Gets or sets the 'start' (left point on the legend box) of the indoor unit's legend.
        ''' </summary>
        ''' <remarks></remarks>
        Public Property IndoorLegendPoint() As Point
            Get
                Return Me._IndoorLegendPoint
            End Get
            Set(ByVal value As Point)
                Me._IndoorLegendPoint = value
            End Set
        End Property
        ''' <summary>
        ''' Gets or sets the angle in degrees of the indoor unit's legend's text.
        ''' </summary>
        ''' <remarks></remarks>
        Public Property IndoorLegendAngle() As Double
            Get
                Return Me._IndoorLegendAngle.Value
            End Get
            Set(ByVal value As Double)
                Me._IndoorLegendAngle.Value = value
            End Set
        End Property
        ''' <summary>
        ''' Text height actually used for drawing: the project-wide LegendTextHeight when the
        ''' project legend mode is ToAllObjects, otherwise this element's own value.
        ''' </summary>
        Public ReadOnly Property IndoorLegendTextHeightFinal() As Double
            Get
                Select Case Me.Project.HeatingSettings.ObjectLegendEnum
                    Case CentralHeating.ProjectShowObjectsLegend.ToAllObjects
                        Return System.Convert.ToDouble(Me.Project.HeatingSettings.LegendTextHeight)
                End Select
                Return Me.IndoorLegendTextHeight
            End Get
        End Property
        ''' <summary>
        ''' Gets or sets  the legend's text height.
        ''' </summary>
        ''' <remarks></remarks>
        Public Property IndoorLegendTextHeight() As Double
            Get
                Return Me._IndoorLegendTextHeight.Value
            End Get
            Set(ByVal value As Double)
                Me._IndoorLegendTextHeight.Value = value
            End Set
        End Property
        ''' <summary>
        ''' Gets the width of the indoor unit's legend box. 
        ''' It is calculated from the legend's text height.
        ''' </summary>
        ''' <remarks></remarks>
        Public ReadOnly Property IndoorLegendWidth() As Double
            Get
                ' Width grows linearly with text height; for example, 0.1 gives 1.6.
                Return 16 * Me.IndoorLegendTextHeight
            End Get
        End Property
        ''' <summary>
        ''' Gets the number of lines of the indoor unit's legend.
        ''' </summary>
        ''' <remarks></remarks>
        Public ReadOnly Property IndoorLegendLines() As Integer
            Get
                ' Fixed line count used for the legend box height.
                Return 3
            End Get
        End Property
        ''' <summary>
        ''' Gets the legend's BoundingBox
        ''' </summary>
        ''' <remarks></remarks>
        Public ReadOnly Property IndoorLegendBoundingBox() As VelmeMex.Geometry.Box
            Get
                Return Me._IndoorLegendBoundingBox
            End Get
        End Property
#End Region

#End Region

#End Region

#Region "Methods"

#Region "Layout related methods "

        ''' <summary>
        ''' Returns the outline figures of the part under the mouse point (2D sketch)
        ''' </summary>
        ''' <remarks></remarks>
        Public Overrides Function GetOutline(ByVal Document As VectorDraw.Professional.vdObjects.vdDocument,
                                             ByVal color As Color, ByVal mouseDownPoint As aPoint) As List(Of VectorDraw.Professional.vdPrimaries.vdFigure)

            '1. define the figures to return
            Dim res As New List(Of VectorDraw.Professional.vdPrimaries.vdFigure)

            '2. add the legend boundingbox
            If (Me.IndoorLegendVisible AndAlso Me.IndoorLegendBoundingBox.IsPointInside(mouseDownPoint)) Then
                ' Checks run in priority order: the indoor legend, then the indoor body, then the
                ' outdoor legend, so overlapping parts resolve to the first match.
                res.Add(Me.IndoorLegendBoundingBox.ToPolyline.ToVdPolyline(Document, color))
                '2. add the element boundingbox
            ElseIf (Me.IndoorBoundingBox.IsPointInside(mouseDownPoint)) Then
                res.Add(Me.IndoorBoundingBox.ToPolyline.ToVdPolyline(Document, color))
            ElseIf (Me.IsLegendVisible AndAlso Me.LegendBoundingBox.IsPointInside(mouseDownPoint)) Then
                res.Add(Me.LegendBoundingBox.ToPolyline.ToVdPolyline(Document, color))
            Else
                ' When nothing else matched, the outdoor body outline is returned, so the list
                ' always holds exactly one figure.
                res.Add(Me.ElementBoundingBox.ToPolyline().ToVdPolyline(Document, color))
            End If


            Return res

        End Function
        ''' <summary>
        ''' Gets element's MovementGrips
        ''' </summary>
        ''' <remarks></remarks>
        Public Overrides ReadOnly Property Grips As List(Of aPoint)
            Get
                ' Extends the base grips with the indoor point, and with the indoor legend anchor
                ' while that legend is visible; both are tagged "indoor" with index -1.
                Dim res = MyBase.Grips
                res.Add(New aPoint(Me.IndoorPoint, Me, aPoint.PointType.SymbolCenterPoint, -1, "indoor"))
                If Me.IndoorLegendVisible Then
                    res.Add(New aPoint(Me.IndoorLegendPoint, Me, aPoint.PointType.Legend, -1, "indoor"))

                End If
                Return res

            End Get
        End Property
        ''' <summary>
        ''' Returns if the input point is inside the element.
        ''' </summary>
        ''' <remarks></remarks>
        Public Overrides Function IsPointInside(ByVal p As Point, Optional ByVal Threshold As Double = 0.05) As Boolean


            ' True when the base part, the cached indoor body box, or the visible indoor legend
            ' box contains the point.
            Return MyBase.IsPointInside(p) OrElse Me.IndoorBoundingBox.IsPointInside(p) OrElse (Me.IndoorLegendVisible AndAlso Me.IndoorLegendBoundingBox.IsPointInside(p))

        End Function
        ''' <summary>
        ''' Returns if the element's boundingbox is inside the selectionbox
        ''' </summary>
        ''' <remarks></remarks>
        Public Overrides Function IsInsideSelectionWindow(ByVal window As VelmeMex.Geometry.Box) As Boolean

            Dim res = MyBase.IsInsideSelectionWindow(window)
            ' Selected when the base part or either indoor box, the legend only while visible,
            ' lies inside the window.
            Return res OrElse Me._IndoorBoundingBox.IsInside(window) OrElse (Me.IndoorLegendVisible AndAlso Me._IndoorLegendBoundingBox.IsInside(window))
        End Function

#End Region

#End Region

        ''' <summary>
        ''' Builds the indoor unit's plan sketch from the model's 2D figures.
        ''' </summary>
        Public Function GetSketchIndoorUnit(Document As VectorDraw.Professional.vdObjects.vdDocument, selected As Boolean, sketchType As Architectural.Sketches.Sketcher2D.SketchType) As Architectural.Sketches.Sketch
            Dim sketch = New Architectural.Sketches.Sketch(Me)
            sketch.Figures.AddRange(Me.Model.GetInDoorUnit2DFigures(Document, selected, sketchType))
            ' Uses the 2D matrix (LimitOn2D True), so the sketch is rotated and placed but not
            ' raised by indoor or floor elevation.
            sketch.TransformBy(Me.ElementMatrixIndoorUnit(True))
            Return sketch
        End Function

    End Class

End Namespace
