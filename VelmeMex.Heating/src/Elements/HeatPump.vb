' Models a heat pump element. The inherited placement describes the outdoor unit, and split models
' also get an indoor unit with its own point, angle, elevation and legend box. It also draws a
' sizing chart that sets the model's heating capacity against a flat's heating demand over outdoor
' temperature. UpdateGeometry rebuilds the outdoor, legend and indoor boxes, and the hit-test,
' selection, grip and outline members read those cached boxes afterwards. GetDemandLine and the
' chosen capacity source feed GetSizingChart, which draws both curves, finds where they cross
' relative to the design outdoor temperature θe and stores the outcome in CrossSectionIndex.
' CrossSectionHelpText reads that stored outcome, so it reflects only the latest GetSizingChart
' call.
Imports System.Drawing
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Architectural.Sketches
Imports VelmeMex.DataTypes
Imports VelmeMex.Drawings
Imports VelmeMex.Drawings.Constants
Imports VelmeMex.Geometry
Imports VelmeMex.Heating.Elements
Imports VelmeMex.Heating.Products
Imports VelmeMex.Math
Imports VelmeMex.Piping.Products
Imports VelmeMex.Products
Imports VelmeMex.TSystem
Imports VelmeMex.Units
Imports VelmeMex.WindowsForms
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.vdPrimaries

Namespace Elements
    ''' <summary>
    ''' Extends HeatGenerator: the inherited Point, Angle, legend and ElementMatrix place the
    ''' outdoor unit, while the Indoor members place the indoor unit that layout code adds for split
    ''' models.
    ''' </summary>
    Public Class HeatPump
        Inherits HeatGenerator
        Implements IHasCategoryHelp


        ''' <summary>
        ''' Outcomes of comparing the capacity curve with the demand curve. GetSizingChart assigns
        ''' Undefined, NoExistsHeatPumpCurve, the over and below states and the plain left and right
        ''' of θe states, and CrossSectionHelpText maps the stored value to guidance text.
        ''' </summary>
        Public Enum CrossSectionPoint
            Undefined = 0
            NoExistsHeatDemandCurve
            NoExistsHeatPumpCurve
            HeatPumpCurve_isOverDemandCurve
            HeatPumpCurve_isBelowDemandCurve
            IsLeftOfTheta_e
            IsLeftOfTheta_eAfterAddingResistance
            IsRightOfTheta_e
            IsRightOfTheta_eAfterAddingResistance
        End Enum
        ''' <summary>
        ''' Chooses where GetDemandLine takes its two points: the flat's computed losses at θe and
        ''' at 20, or the user-entered Graph_Loss pairs. The values start at 1, so the TInteger
        ''' default of 1 selects FlatHeatLoss.
        ''' </summary>
        Public Enum HeatingDemandPointsSource
            FlatHeatLoss = 1
            FromUser = 2
        End Enum
        ''' <summary>
        ''' Chooses the capacity curve in GetSizingChart: the model's capacity table at the selected
        ''' flow temperature, or a horizontal line at a nominal rating picked from Two. The default
        ''' of 1 selects MaxCapacityTable.
        ''' </summary>
        Public Enum HeatingCapacityPointsSource
            MaxCapacityTable = 1
            NominalCapacity = 2
        End Enum

#Region "Heat Pump Layout"
#Region "Indoor Layout Properties"


        ''' <summary>
        ''' Displays the element by its Name alone.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return Name
        End Function

        Public Overrides ReadOnly Property TextInfo As String
            Get
                ' Puts the model dimensions and the 30/35 heating rating on separate lines under
                ' the base text, with the rating to one decimal plus the kW unit text. Model is
                ' read directly here, so it must be set.
                Return String.Format("{0}{1}{2}{3}{4:N1} {5}", MyBase.TextInfo, vbCrLf, ModelDimensions, vbCrLf, Model.QH_30_35, UnitkW)
            End Get
        End Property
#Region " HeatPump Indoor Layout Group"


        'Indoor Location in the Layout    
        Protected _IndoorPoint As VelmeMex.Geometry.Point = New VelmeMex.Geometry.Point()
        ''' <summary>
        ''' Indoor unit rotation in degrees, with 0 and 360 passed in the limit positions.
        ''' CategoryHelpTopic has no topic for its category, so that category gets an empty help
        ''' string.
        ''' </summary>
        Protected _IndoorAngle As TDouble = New TDouble(0.0, "°", "N1", 0D, 360D, 1D, "", "", True, "Cat_LayoutIndoorUnit", 1, True, "")
        ''' <summary>
        ''' Indoor unit elevation above its floor; ElementMatrixIndoorUnit adds it to the floor
        ''' elevation when placing the unit in 3D.
        ''' </summary>
        Protected _IndoorElevation As TDoubleU = New TDoubleU(0.0, 801, "", "N3", -100, 100, 0.1, "", "", True, "Cat_LayoutIndoorUnit", 1, True, "")


#End Region 'HeatPump Indoor Layout Group
#Region " HeatPump Legend Group"
        'Legend Visible
        'Legend Point
        'Legend Text Height
        'Legend Upper Left Corner Point
        Protected _IndoorLegendVisible As TBoolean = New TBoolean(True, True, "", "", "Cat_LegendBoxIndoorUnit", 3, "YesNo", "")
        ''' <summary>
        ''' Insertion point of the indoor legend; GetIndoorLegendBoundingBox grows the legend
        ''' rectangle from this corner along IndoorLegendAngle.
        ''' </summary>
        Protected _IndoorLegendPoint As Geometry.Point = New Geometry.Point()
        Protected _IndoorLegendAngle As TDouble = New TDouble(0.0, "°", "N1", 0D, 360D, 1D, "", "", True, "Cat_LegendBoxIndoorUnit", 1, True, "")
        ''' <summary>
        ''' Text height that sizes the indoor legend: GetIndoorLegendBoundingBox derives a line
        ''' height of 1.7 times this value and a width of 16 times this value.
        ''' </summary>
        Protected _IndoorLegendTextHeight As TDoubleU = New TDoubleU(0.1, 801, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "Cat_LegendBoxIndoorUnit", 1, False, "")
#End Region 'HeatPump Legend Group


#End Region
#Region "Outdoor Layout Properties"
#End Region
#End Region 'HeatPump Layout
#Region "Heat Pump Calculations"
        ''' <summary>
        ''' Flow water temperature used for sizing, default 40. GetSizingChart picks the first
        ''' capacity-table temperature at or above it, and GetModelNominalHeatingCapacityPolyline
        ''' picks a rating band from it.
        ''' </summary>
        Protected _Two As TDoubleU = New TDoubleU(40.0, 201, "HP Tv", "N1", Decimal.MinValue, Decimal.MaxValue, 5, "", "", True, "Cat_Graphics", 1, False, "")
        Protected _ShowDonutsOnCurvesFlag As TBoolean = New TBoolean(True, True, "", "", "Cat_Graphics", 3, "YesNo", "")
        ''' <summary>
        ''' Horizontal chart range of outdoor temperature, defaults -20 and 20. GetDemandLine also
        ''' extends the demand line back to Graph_Ta_min.
        ''' </summary>
        Protected _Graph_Ta_min As TDoubleU = New TDoubleU(-20.0, 201, "Tamin", "N1", Decimal.MinValue, Decimal.MaxValue, 5, "", "", True, "Cat_Graphics", 1, False, "")
        Protected _Graph_Ta_max As TDoubleU = New TDoubleU(20.0, 201, "Tamax", "N1", Decimal.MinValue, Decimal.MaxValue, 5, "", "", True, "Cat_Graphics", 1, False, "")
        ''' <summary>
        ''' Temperature step of the chart grid. It passes 1 in the lower-limit position where the
        ''' range fields pass Decimal.MinValue, which keeps the divisor of GetSizingChart's point
        ''' count positive.
        ''' </summary>
        Protected _Graph_DTa As TDoubleU = New TDoubleU(5.0, 201, "DTa", "N1", 1, Decimal.MaxValue, 1, "", "", True, "Cat_Graphics", 1, False, "")
        ''' <summary>
        ''' Vertical chart range and step for capacity; the defaults give 0 to 20 in steps of 5.
        ''' </summary>
        Protected _Graph_Q_min As TDoubleU = New TDoubleU(0.0, 1901, "Qmin", "N1", Decimal.MinValue, Decimal.MaxValue, 5, "", "", True, "Cat_Graphics", 1, False, "")
        Protected _Graph_Q_max As TDoubleU = New TDoubleU(20.0, 1901, "Qmax", "N1", Decimal.MinValue, Decimal.MaxValue, 5, "", "", True, "Cat_Graphics", 1, False, "")
        Protected _Graph_DQ As TDoubleU = New TDoubleU(5.0, 1901, "DQ", "N1", 1, Decimal.MaxValue, 1, "", "", True, "Cat_Graphics", 1, False, "")
        ''' <summary>
        ''' Curve and demand sources, stored as integers and cast back to their enums; both default
        ''' to 1.
        ''' </summary>
        Protected _HeatingCapacitySource As TInteger = New TInteger(1, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "", 1, "")
        Protected _HeatingDemandSource As TInteger = New TInteger(1, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "", 1, "")
        ''' <summary>
        ''' User-entered demand points, used when HeatingDemandSource is FromUser. The defaults (0,
        ''' 10) and (20, 0) give a line that falls by 0.5 per degree.
        ''' </summary>
        Protected _Graph_Loss_Ta1 As TDoubleU = New TDoubleU(0.0, 201, "Ta1", "N1", Decimal.MinValue, Decimal.MaxValue, 5, "", "", True, "Cat_Graphics", 1, False, "")
        Protected _Graph_Loss_Q1 As TDoubleU = New TDoubleU(10.0, 1901, "QN1", "N1", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "Cat_Graphics", 1, False, "")
        Protected _Graph_Loss_Ta2 As TDoubleU = New TDoubleU(20.0, 201, "Ta2", "N1", Decimal.MinValue, Decimal.MaxValue, 5, "", "", True, "Cat_Graphics", 1, False, "")
        Protected _Graph_Loss_Q2 As TDoubleU = New TDoubleU(0.0, 1901, "QN2", "N1", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "Cat_Graphics", 1, False, "")
        ''' <summary>
        ''' Electric heater options, used by GetSizingChart only when the capacity curve crosses
        ''' demand right of θe. Steps default to 1, with 1 and 3 in the limit positions, and each
        ''' step adds 2.0 by default.
        ''' </summary>
        Protected _ElectricHeaterFlag As TBoolean = New TBoolean(False, True, "", "", "Cat_Graphics", 3, "YesNo", "")
        Protected _ElectricHeaterSteps As TInteger = New TInteger(1, "", "", 1, 3, 1, "", "", True, "", 1, "")
        Protected _ElectricHeaterkW As TDoubleU = New TDoubleU(2.0, 4301, "R", "N1", Decimal.MinValue, Decimal.MaxValue, 0.5, "", "", True, "Cat_Graphics", 1, False, "")
        Protected _HP_Factor_FD As TDouble = New TDouble(1.0, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "", 1, False, "")
        Protected _HP_Factor_FLH As TDouble = New TDouble(1.0, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "", 1, False, "")
        ''' <summary>
        ''' Last sizing outcome, written by GetSizingChart and read by CrossSectionHelpText, stored
        ''' as the integer of a CrossSectionPoint.
        ''' </summary>
        Protected _CrossSectionIndex As TInteger = New TInteger(0, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "Cat_Graphics", 1, "")

        ''' <summary>
        ''' SchemaInfo entries, each built with a category: cooling power, heating power, model or
        ''' graphics. Their names parallel the capacity, accessory and axis text properties of this
        ''' class.
        ''' </summary>
        Private ReadOnly _QC_7_12Schema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "Pn", "", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "Cat_CoolingPower", 20, False, "")
        Private ReadOnly _QC_18_23Schema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "Pn", "", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "Cat_CoolingPower", 20, False, "")
        Private ReadOnly _QH_30_35Schema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "Pn", "", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "Cat_HeatingPower", 20, False, "")
        Private ReadOnly _QH_40_45Schema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "Pn", "", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "Cat_HeatingPower", 20, False, "")
        Private ReadOnly _QH_47_55Schema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "Pn", "", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "Cat_HeatingPower", 20, False, "")
        Private ReadOnly _QH_55_65Schema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "Pn", "", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "Cat_HeatingPower", 20, False, "")
        Private ReadOnly _OperationSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "Cat_Model", 20, False, "")
        Private ReadOnly _HasDomesticHotWaterTankSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "Cat_Model", 20, False, "")
        Private ReadOnly _HasElectricHeaterSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "Cat_Model", 20, False, "")
        Private ReadOnly _InverterDrivenSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "Cat_Model", 20, False, "")
        Private ReadOnly _GraphAxisTaSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "Cat_Graphics", 20, False, "")
        Private ReadOnly _GraphAxisQSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "Cat_Graphics", 20, False, "")
#End Region


        ''' <summary>
        ''' Leaves every field at its initializer, which includes a visible indoor legend.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub
        ''' <summary>
        ''' Single-position constructor: the point, angle and elevation go to the base generator,
        ''' the indoor legend is hidden, and the indoor point keeps its default.
        ''' </summary>
        Public Sub New(ByVal Name As String, ByVal point As Geometry.Point, ByVal angle As Double, ByVal elevation As Double, ByVal Model As HeatPumpModel, ByVal fFloor As Architectural.Elements.Floor, ByVal flat As Flat, ByVal Project As HeatingProject)
            MyBase.New(Name, point, angle, elevation, Model, fFloor, flat, Project)
            Me.IndoorLegendVisible = False
        End Sub
        ''' <summary>
        ''' Split-layout constructor: the outdoor placement goes to the base and the indoor
        ''' placement to the Indoor properties. The indoor legend starts 0.4 (converted from the
        ''' source unit passed to UnitConverter into the building's length unit) from the indoor
        ''' point along the +90° direction.
        ''' </summary>
        Public Sub New(ByVal Name As String, ByVal outdoorPoint As Geometry.Point, ByVal outdoorAngle As Double, ByVal outdoorElevation As Double, ByVal indoorPoint As Geometry.Point, ByVal indoorAngle As Double, ByVal indoorElevation As Double, ByVal Model As HeatPumpModel, ByVal fFloor As Architectural.Elements.Floor, ByVal flat As Flat, ByVal Project As HeatingProject)
            MyBase.New(Name, outdoorPoint, outdoorAngle, outdoorElevation, Model, fFloor, flat, Project)
            Me.IndoorPoint = New VelmeMex.Geometry.Point(indoorPoint)
            Me.IndoorAngle = indoorAngle
            Me.IndoorElevation = indoorElevation
            Dim lo As Double = UnitConverter.Convert(0.4, 801, fFloor.Building.LengthUnit)
            Me.IndoorLegendPoint = indoorPoint.Polar(System.Math.PI / 2.0, lo)
        End Sub

        ''' <summary>
        ''' Builds the category-to-topic table on each call. It returns the topic for a listed
        ''' category and an empty string for any other category.
        ''' </summary>
        Public ReadOnly Property CategoryHelpTopic(ByVal category As String) As String Implements IHasCategoryHelp.CategoryHelpTopic
            Get
                Dim categoryTopics As New Dictionary(Of String, String)
                categoryTopics.Add("Cat_General", "basic-data")
                categoryTopics.Add("Cat_Model", "heat-pump-model")
                categoryTopics.Add("Cat_HeatingPower", "heat-pump-heating-capacity")
                categoryTopics.Add("Cat_CoolingPower", "heat-pump-cooling-capacity")
                categoryTopics.Add("Cat_Graphics", "heat-pump-graphic-sizing")
                categoryTopics.Add("Cat_Layout", "floorplan")
                categoryTopics.Add("Cat_LegendBox", "legend-box")
                categoryTopics.Add("Cat_Accessories", "accessories-list")
                If categoryTopics.ContainsKey(category) Then Return categoryTopics(category)
                Return ""
            End Get
        End Property

        ''' <summary>
        ''' Empty override, so the SizeModel call in the ModelTable setter adds nothing beyond
        ''' storing the table.
        ''' </summary>
        Public Overrides Sub SizeModel()
        End Sub
        ''' <summary>
        ''' Typed view of the base ProductTable. The getter's DirectCast throws InvalidCastException
        ''' if a table of another type is stored.
        ''' </summary>
        Public Property ModelTable() As HeatPumpTable
            Get
                Return DirectCast(Me.ProductTable, HeatPumpTable)
            End Get
            Set(ByVal value As HeatPumpTable)
                Me.ProductTable = value
                Me.SizeModel()
            End Set
        End Property

        ''' <summary>
        ''' Typed view of the base ProductModel; most display properties below check it for Nothing
        ''' before reading ratings.
        ''' </summary>
        Public Property Model() As HeatPumpModel
            Get
                Return DirectCast(MyBase.ProductModel, HeatPumpModel)
            End Get
            Set(ByVal value As HeatPumpModel)
                MyBase.ProductModel = value
            End Set
        End Property

        ''' <summary>
        ''' Formats the indoor unit's length, height and depth. A dimensions unit setting of 2001
        ''' gives whole numbers with "mm", any other setting gives two decimals with "in", and there
        ''' is "???" when there is no model.
        ''' </summary>
        Public ReadOnly Property ModelInnerDimensions() As String
            Get
                If Model Is Nothing Then Return "???"
                If Project.Units.Unit_Dimensions = 2001 Then
                    Return String.Format("{0:N0}x{1:N0}x{2:N0} mm", Model.IU_Length, Model.IU_Height, Model.IU_Depth)
                Else
                    Return String.Format("{0:N2}x{1:N2}x{2:N2} in", Model.IU_Length, Model.IU_Height, Model.IU_Depth)
                End If
            End Get
        End Property
        ''' <summary>
        ''' Returns an empty string when there is no model or no catalogue number.
        ''' </summary>
        Public ReadOnly Property IndoorUnitCatalogueNo() As String
            Get
                Return If(Model?.IU_Catalogue_No, "")
            End Get
        End Property

        ''' <summary>
        ''' Pairs the outlet and inlet ports as connection aPoints with index -1: the outlet takes
        ''' its vector's end point and the inlet its start point. If either port is missing, both
        ''' items are Nothing.
        ''' </summary>
        Public Overridable ReadOnly Property IndoorConnectionPoints As TSystem.Tuple(Of aPoint, aPoint)
            Get
                If ConnectionPortOutlet Is Nothing OrElse ConnectionPortInlet Is Nothing Then Return New TSystem.Tuple(Of aPoint, aPoint)(Nothing, Nothing)

                Dim indoorOutlet As New aPoint(ConnectionPortOutlet.GetConnectionVector(0.0).ToPoint, Me, aPoint.PointType.ConnectionPoint, -1, "heatgen_water_out")
                Dim indoorInlet As New aPoint(ConnectionPortInlet.GetConnectionVector(0.0).FromPoint, Me, aPoint.PointType.ConnectionPoint, -1, "heatgen_water_in")

                Return New TSystem.Tuple(Of aPoint, aPoint)(indoorOutlet, indoorInlet)
            End Get
        End Property

#Region "Grid properties"
        ''' <summary>
        ''' Property paths shown as grid columns, in display order; dotted entries reach into nested
        ''' objects.
        ''' </summary>
        Public Shared ReadOnly Property GridVisibleColumns() As String()
            Get
                Return New String() {"Name", "FlatName", "CONNECTION_PIPE", "Model.HeatPumpTable.HeatPumpType", "ModelBrandName", "ModelSeriesName", "ModelTable.Name", "Model.Name", "ModelSizing", "ModelDimensions", "CONNECTION_PORT", "Operation", "HasDomesticHotWaterTank", "HasElectricHeater", "InverterDriven", "QH_30_35", "QH_40_45", "QH_47_55", "QH_55_65", "QC_7_12", "QC_18_23", "LegendVisible", "LegendAngle", "LegendTextHeight", "LegendPoint.X", "LegendPoint.Y", "Point.X", "Point.Y", "Elevation", "Angle"}
            End Get
        End Property
        ''' <summary>
        ''' Groups the grid columns under named headers, and every path listed here also appears in
        ''' GridVisibleColumns. Each header name is looked up in the shared group colour table, so a
        ''' new group needs a colour entry there as well.
        ''' </summary>
        Public Shared ReadOnly Property GridGroupProperties() As List(Of Triple(Of String, String(), Color))
            Get
                Dim groupProperties = VelmeMex.WindowsForms.Infragistics.Grids.GetGridGroupColorDictionary
                Dim properties As New List(Of Triple(Of String, String(), Color))

                properties.Add(New Triple(Of String, String(), Color)("GridGroupBasicData", {"Name", "FlatName", "Model.HeatPumpTable.HeatPumpType", "CONNECTION_PIPE"}, groupProperties.Item("GridGroupBasicData")))
                properties.Add(New Triple(Of String, String(), Color)("GridGroupBIMModelData", {"ModelBrandName", "ModelSeriesName", "ModelTable.Name", "Model.Name", "ModelSizing", "ModelDimensions", "CONNECTION_PORT", "Operation", "HasDomesticHotWaterTank", "HasElectricHeater", "InverterDriven"}, groupProperties.Item("GridGroupBIMModelData")))
                properties.Add(New Triple(Of String, String(), Color)("GridGroupHeatingCapacity", {"QH_30_35", "QH_40_45", "QH_47_55", "QH_55_65"}, groupProperties.Item("GridGroupHeatingCapacity")))
                properties.Add(New Triple(Of String, String(), Color)("GridGroupCoolingCapacity", {"QC_7_12", "QC_18_23"}, groupProperties.Item("GridGroupCoolingCapacity")))
                properties.Add(New Triple(Of String, String(), Color)("GridGroupLegendBox", {"LegendVisible", "LegendAngle", "LegendTextHeight", "LegendPoint.X", "LegendPoint.Y"}, groupProperties.Item("GridGroupLegendBox")))
                properties.Add(New Triple(Of String, String(), Color)("GridGroupFloorplan", {"Point.X", "Point.Y", "Elevation", "Angle"}, groupProperties.Item("GridGroupFloorplan")))

                Return properties
            End Get
        End Property
#End Region

        ''' <summary>
        ''' Two text lines for the indoor legend: the catalogue number and the indoor dimensions.
        ''' </summary>
        Public ReadOnly Property IndoorLegendContents() As List(Of String)
            Get
                Return New List(Of String)() From {IndoorUnitCatalogueNo, ModelInnerDimensions}
            End Get
        End Property
        ''' <summary>
        ''' Four text lines for the outdoor legend; LegendLines adds one to this count, giving 5.
        ''' </summary>
        Public Overrides ReadOnly Property LegendContents() As List(Of String)
            Get
                Return New List(Of String)() From {ModelName, ModelDimensions, QH_30_35_Legend, QH_40_45_Legend}
            End Get
        End Property
        Public Overrides ReadOnly Property LegendLines() As Integer
            Get
                Return LegendContents.Count() + 1
            End Get
        End Property
        ''' <summary>
        ''' Builds the indoor unit's placement matrix by rotating the X axis onto a unit line from
        ''' IndoorPoint at the negated IndoorAngle, anchored at that point. With LimitOn2D the point
        ''' keeps its own Z. Otherwise IndoorElevation plus the floor elevation is added, so 3D
        ''' figures sit at the right height.
        ''' </summary>
        Public ReadOnly Property ElementMatrixIndoorUnit(Optional ByVal LimitOn2D As Boolean = False) As VectorDraw.Geometry.Matrix
            Get
                Dim tIndoorPoint As New Geometry.Point(Me.IndoorPoint)
                If LimitOn2D = False Then
                    tIndoorPoint.Z += (Me.IndoorElevation + Me.Floor.Elevation)
                End If
                Dim tElementLine As New Line(tIndoorPoint, tIndoorPoint.Polar(VelmeMex.Geometry.Angle.DToR(-Me.IndoorAngle, False), 1.0), "")
                Dim sourceVector As New VectorDraw.Geometry.Vector(New VectorDraw.Geometry.gPoint(0, 0, 0), New VectorDraw.Geometry.gPoint(1, 0, 0))
                Dim TransformationMatrix As VectorDraw.Geometry.Matrix = MatrixUtil.GetTransformationMatrixFromRotation(sourceVector, tElementLine.ToVdVector, tIndoorPoint.TogPoint)
                Return TransformationMatrix
            End Get
        End Property
        ''' <summary>
        ''' The outdoor unit uses the inherited element matrix unchanged.
        ''' </summary>
        Public ReadOnly Property ElementMatrixOutdoorUnit(Optional ByVal LimitOn2D As Boolean = False) As VectorDraw.Geometry.Matrix
            Get
                Return ElementMatrix(LimitOn2D)
            End Get
        End Property
#Region "HeatPumpt Layout"
#Region "Initial Layout (indoor and outdoor positioning)"

        ''' <summary>
        ''' Places the model's water inlet port in the drawing. Monobloc models carry it on the
        ''' outdoor unit matrix and every other type on the indoor unit matrix. The port is named
        ''' "&lt;Name&gt;.InletPort", and Model must be set.
        ''' </summary>
        Protected Overrides ReadOnly Property ConnectionPortInletOnModel() As ConnectionPort
            Get
                Dim outdoorPortInletOnModel As ConnectionPort = Nothing
                Select Case Model.HeatPumpTable.HeatPumpType
                    Case HeatPumpTypes.Monobloc
                        outdoorPortInletOnModel = Model.ConnectionPortWaterInlet(Nothing).GetNewTransformed(Me.ElementMatrixOutdoorUnit)
                    Case Else 'HeatPumpTypes.split
                        outdoorPortInletOnModel = Model.ConnectionPortWaterInlet(Nothing).GetNewTransformed(Me.ElementMatrixIndoorUnit)
                End Select
                If outdoorPortInletOnModel Is Nothing Then Return Nothing
                outdoorPortInletOnModel.Name = String.Format("{0}.InletPort", Name)
                Return outdoorPortInletOnModel
            End Get
        End Property
        ''' <summary>
        ''' Mirrors ConnectionPortInletOnModel for the water outlet, naming the port
        ''' "&lt;Name&gt;.OutletPort".
        ''' </summary>
        Protected Overrides ReadOnly Property ConnectionPortOutletOnModel() As ConnectionPort
            Get
                Dim outdoorPortOutletOnModel As ConnectionPort = Nothing
                Select Case Model.HeatPumpTable.HeatPumpType
                    Case HeatPumpTypes.Monobloc
                        outdoorPortOutletOnModel = Model.ConnectionPortWaterOutlet(Nothing).GetNewTransformed(Me.ElementMatrixOutdoorUnit)
                    Case Else 'HeatPumpTypes.split
                        outdoorPortOutletOnModel = Model.ConnectionPortWaterOutlet(Nothing).GetNewTransformed(Me.ElementMatrixIndoorUnit)
                End Select
                If outdoorPortOutletOnModel Is Nothing Then Return Nothing
                outdoorPortOutletOnModel.Name = String.Format("{0}.OutletPort", Name)
                Return outdoorPortOutletOnModel
            End Get
        End Property
#End Region
#Region "HeatPumpt Layout"
#Region "HeatPumpt Indoor Layout Group"
        Public Property IndoorPoint() As Geometry.Point
            Get
                Return Me._IndoorPoint
            End Get
            Set(ByVal value As Geometry.Point)
                Me._IndoorPoint = value
            End Set
        End Property
        ''' <summary>
        ''' Degrees, converted to radians with DToR wherever geometry is built from it.
        ''' </summary>
        Public Property IndoorAngle() As Double
            Get
                Return Me._IndoorAngle.Value
            End Get
            Set(value As Double)
                Me._IndoorAngle.Value = value
            End Set
        End Property
        Public Property IndoorElevation() As Double
            Get
                Return Me._IndoorElevation.Value
            End Get
            Set(ByVal value As Double)
                Me._IndoorElevation.Value = value
            End Set
        End Property
        ''' <summary>
        ''' UpdateGeometry rebuilds this box for split models only; otherwise it keeps its earlier
        ''' value, which starts as an empty Box.
        ''' </summary>
        Public ReadOnly Property IndoorBoundingBox() As Box
            Get
                Return Me._IndoorBoundingBox
            End Get
        End Property
#End Region 'HeatPumpt Indoor Layout Group
#Region "HeatPumpt Legend Group"
        ''' <summary>
        ''' Hiding the indoor legend removes it from the bounding box, the grips, IsPointInside and
        ''' the selection test.
        ''' </summary>
        Public Property IndoorLegendVisible() As Boolean
            Get
                Return Me._IndoorLegendVisible.Value
            End Get
            Set(ByVal value As Boolean)
                Me._IndoorLegendVisible.Value = value
            End Set
        End Property
        Public Property IndoorLegendPoint() As Geometry.Point
            Get
                Return Me._IndoorLegendPoint
            End Get
            Set(ByVal value As Geometry.Point)
                Me._IndoorLegendPoint = value
            End Set
        End Property
        Public Property IndoorLegendAngle() As Double
            Get
                Return Me._IndoorLegendAngle.Value
            End Get
            Set(ByVal value As Double)
                Me._IndoorLegendAngle.Value = value
            End Set
        End Property
        ''' <summary>
        ''' When the project setting is ToAllObjects, the project-wide legend text height is used;
        ''' any other setting uses this element's own height.
        ''' </summary>
        Public ReadOnly Property IndoorLegendTextHeightFinal() As Double
            Get
                Select Case Me.Project.HeatingSettings.ObjectLegendEnum
                    Case CentralHeating.ProjectShowObjectsLegend.ToAllObjects
                        Return System.Convert.ToDouble(Me.Project.HeatingSettings.LegendTextHeight)
                    Case Else
                        Return Me.IndoorLegendTextHeight
                End Select
            End Get
        End Property
        Public Property IndoorLegendTextHeight() As Double
            Get
                Return CType(Me._IndoorLegendTextHeight.Value, Double)
            End Get
            Set(ByVal value As Double)
                Me._IndoorLegendTextHeight.Value = value
            End Set
        End Property
        ''' <summary>
        ''' Width is fixed at 16 text heights, for example 1.6 for a height of 0.1.
        ''' </summary>
        Public ReadOnly Property IndoorLegendWidth() As Double
            Get
                Return 16.0 * Me.IndoorLegendTextHeight
            End Get
        End Property
        ''' <summary>
        ''' Fixed at three lines, one more than the two IndoorLegendContents entries, in line with
        ''' the +1 of LegendLines.
        ''' </summary>
        Public ReadOnly Property IndoorLegendLines() As Integer
            Get
                Return 3
            End Get
        End Property
        ''' <summary>
        ''' UpdateGeometry sets this box for split models only.
        ''' </summary>
        Public ReadOnly Property IndoorLegendBoundingBox() As Box
            Get
                Return Me._IndoorLegendBoundingBox
            End Get
        End Property
        ''' <summary>
        ''' Finds four corners: the insertion point; p1, one width along IndoorLegendAngle; and p2
        ''' and p3, one total height at +90° from p1 and from the insertion point. With a text
        ''' height of 0.1 the line height is 0.17, three lines give 0.51 and the width is 1.6.
        ''' </summary>
        Protected Function GetIndoorLegendBoundingBox() As Box
            Dim _lineHeight As Double = Me.IndoorLegendTextHeight * 1.7
            Dim _lineHeightsRectHeight As Double = Me.IndoorLegendLines * _lineHeight
            Dim _p1 As VelmeMex.Geometry.Point = Me.IndoorLegendPoint.Polar(VelmeMex.Geometry.Angle.DToR(Me.IndoorLegendAngle), Me.IndoorLegendWidth)
            Dim _p2 As VelmeMex.Geometry.Point = _p1.Polar(VelmeMex.Geometry.Angle.DToR(Me.IndoorLegendAngle) + (System.Math.PI / 2.0), _lineHeightsRectHeight)
            Dim _p3 As VelmeMex.Geometry.Point = Me.IndoorLegendPoint.Polar(VelmeMex.Geometry.Angle.DToR(Me.IndoorLegendAngle) + (System.Math.PI / 2.0), _lineHeightsRectHeight)
            Return Box.FromPoints(_p1, _p2, _p3, Me.IndoorLegendPoint)
        End Function

#End Region 'HeatPumpt Legend Group

        ''' <summary>
        ''' Outdoor unit footprint: the model's OU length and depth, converted to the building
        ''' length unit, as a rectangle at Point rotated by Angle.
        ''' </summary>
        Private Function GetElementBoundingBox() As Box
            Dim tLength As Double = Units.ConvertDimensionsToLength(Me.Model.OU_Length, Me.Building.LengthUnit)
            Dim tDepth As Double = Units.ConvertDimensionsToLength(Me.Model.OU_Depth, Me.Building.LengthUnit)
            Dim newRectangle As Geometry.Rectangle = New Geometry.Rectangle(tLength, tDepth, Me.Point, Me.Angle)
            Dim tBox As New Box(New Geometry.Polyline() {newRectangle.ToPolyline})
            Return tBox
        End Function

        ''' <summary>
        ''' Indoor unit footprint: the model's IU length and depth, converted the same way, as a
        ''' rectangle at IndoorPoint and IndoorAngle.
        ''' </summary>
        Private Function GetInDoorUnitBoundingBox() As Box
            Dim tLength As Double = Units.ConvertDimensionsToLength(Me.Model.IU_Length, Me.Building.LengthUnit)
            Dim tDepth As Double = Units.ConvertDimensionsToLength(Me.Model.IU_Depth, Me.Building.LengthUnit)
            Dim newRectangle As Geometry.Rectangle = New Geometry.Rectangle(tLength, tDepth, Me.IndoorPoint, Me.IndoorAngle)
            Dim tBox As New Box(New Geometry.Polyline() {newRectangle.ToPolyline})
            Return tBox
        End Function

        ''' <summary>
        ''' Rebuilds every cached box after the base update. The hit tests and outlines read these
        ''' caches, so call this after changing position, angle, model or legend settings.
        ''' </summary>
        Public Overrides Sub UpdateGeometry(Optional ByVal Args As Object = Nothing)
            MyBase.UpdateGeometry(Args)
            Me._ElementBoundingBox = Me.GetElementBoundingBox()
            Me._LegendBoundingBox = Me.GetLegendBoundingBox()
            ' The overall box starts from the outdoor unit box and grows to include each visible
            ' legend and, for split models, the indoor unit.
            Me._BoundingBox = New Box(Me._ElementBoundingBox)
            If Me.IsLegendVisible Then
                Me._BoundingBox.ExpandToInclude(Me._LegendBoundingBox)
            End If
            ' The indoor boxes are computed before they are merged; for other types they are not
            ' refreshed here.
            If Me.ModelTable.HeatPumpType = HeatPumpTypes.Split Then
                Me._IndoorBoundingBox = GetInDoorUnitBoundingBox()
                Me._IndoorLegendBoundingBox = GetIndoorLegendBoundingBox()
                Me._BoundingBox.ExpandToInclude(Me._IndoorBoundingBox)
                If Me.IndoorLegendVisible Then
                    Me._BoundingBox.ExpandToInclude(Me._IndoorLegendBoundingBox)
                End If
            End If
        End Sub


        ''' <summary>
        ''' For split models, adds a grip at the indoor unit centre and, if the indoor legend is
        ''' visible, one at its point. Both grips are tagged "indoor" to set them apart from the
        ''' base grips.
        ''' </summary>
        Public Overrides ReadOnly Property Grips() As List(Of VelmeMex.Architectural.Elements.aPoint)
            Get
                Dim gripList As List(Of aPoint) = MyBase.Grips
                If Me.ModelTable.HeatPumpType = HeatPumpTypes.Split Then
                    gripList.Add(New aPoint(Me.IndoorPoint, Me, aPoint.PointType.SymbolCenterPoint, -1, "indoor"))
                    If Me.IndoorLegendVisible Then gripList.Add(New aPoint(Me.IndoorLegendPoint, Me, aPoint.PointType.Legend, -1, "indoor"))
                End If
                Return gripList
            End Get
        End Property

        ''' <summary>
        ''' Split models also accept clicks inside the indoor unit box and the visible indoor legend
        ''' box, both tested with zero tolerance. The base check uses 0.05 in both branches.
        ''' </summary>
        Public Overrides Function IsPointInside(ByVal p As Geometry.Point, Optional ByVal Threshold As Double = 0.05) As Boolean
            Dim isInside As Boolean = False

            If Me.ModelTable.HeatPumpType = HeatPumpTypes.Split Then
                isInside = (MyBase.IsPointInside(p, 0.05) OrElse Me.IndoorBoundingBox.IsPointInside(p, 0))
                isInside = isInside OrElse (Me.IndoorLegendVisible AndAlso Me.IndoorLegendBoundingBox.IsPointInside(p, 0))
            Else
                isInside = MyBase.IsPointInside(p, 0.05)
            End If

            Return isInside
        End Function

        ''' <summary>
        ''' returns whether any part of this element lies inside rectangular window
        ''' </summary>
        Public Overrides Function IsInsideSelectionWindow(window As Box) As Boolean
            ' Any type other than Monobloc goes to the second branch, which adds the indoor unit
            ' box and the visible indoor legend box to the base test.
            If Me.ModelTable.HeatPumpType = HeatPumpTypes.Monobloc Then
                Return MyBase.IsInsideSelectionWindow(window)
            Else
                Return MyBase.IsInsideSelectionWindow(window) OrElse
                    (Me._IndoorBoundingBox.IsInside(window) OrElse
                    Me.IndoorLegendVisible AndAlso Me._IndoorLegendBoundingBox.IsInside(window))
            End If
        End Function

        ''' <summary>
        ''' Outlines the first box that contains the click, checked in this order: indoor legend,
        ''' indoor unit, outdoor legend, and otherwise the outdoor unit. It returns that outline as
        ''' one drawing polyline in the given colour.
        ''' </summary>
        Public Overrides Function GetOutline(ByVal Document As vdDocument, ByVal color As Color, ByVal mouseDownPoint As aPoint) As List(Of vdFigure)
            Dim fig As New List(Of vdFigure)()
            If Me.IndoorLegendBoundingBox.IsPointInside(mouseDownPoint, 0.0) Then
                fig.Add(Me.IndoorLegendBoundingBox.ToPolyline.ToVdPolyline(Document, color))
                Return fig
            End If
            If Me.IndoorBoundingBox.IsPointInside(mouseDownPoint, 0.0) Then
                fig.Add(Me.IndoorBoundingBox.ToPolyline.ToVdPolyline(Document, color))
                Return fig
            ElseIf Me.LegendBoundingBox.IsPointInside(mouseDownPoint, 0.0) Then
                fig.Add(Me.LegendBoundingBox.ToPolyline.ToVdPolyline(Document, color))
                Return fig
            Else
                fig.Add(Me.ElementBoundingBox.ToPolyline.ToVdPolyline(Document, color))
                Return fig
            End If
        End Function



#End Region
#End Region 'HeatPumpt Layout
        ''' <summary>
        ''' Fixed riser connection points, the same for every model.
        ''' </summary>
        Public Overrides ReadOnly Property RiserSupplyPoint() As Geometry.Point
            Get
                Return New Geometry.Point(54, 10, 0)
            End Get
        End Property
        Public Overrides ReadOnly Property RiserReturnPoint() As Geometry.Point
            Get
                Return New Geometry.Point(59, 5, 0)
            End Get
        End Property
        ''' <summary>
        ''' The same block file is returned for split and monobloc models.
        ''' </summary>
        Public Overrides ReadOnly Property RiserBlockDWG() As String
            Get
                Return "_heat_pump_monobloc.dwg"
            End Get
        End Property
        ''' <summary>
        ''' Tag and value pairs for the riser block's attributes; length, height and depth are whole
        ''' numbers followed by UnitDim.
        ''' </summary>
        Public Overrides ReadOnly Property RiserAttributes() As String(,)
            Get
                Return Drawings.General.Att("FLAT", Me.FlatName, "NO", Me.Name, "MODEL", Me.ModelName, "Q1", Me.QH_30_35_Legend, "Q2", Me.QH_40_45_Legend,
                                    "L", String.Format("{0:N0} {1}", Me.Length, UnitDim),
                                     "H", String.Format("{0:N0} {1}", Me.Height, UnitDim),
                                     "D", String.Format("{0:N0} {1}", Me.Depth, UnitDim))
            End Get
        End Property
        Public ReadOnly Property IsSplit() As Boolean
            Get
                Return Me.ModelTable.HeatPumpType = HeatPumpTypes.Split
            End Get
        End Property
#Region "Heat Pump Calculations"
        ''' <summary>
        ''' Flat heat loss divided by 1000 to match the kW label in FlatQN1Text, or 0 when no flat
        ''' is assigned. The FlatHeatLoss source uses it as the demand at θe.
        ''' </summary>
        Public ReadOnly Property FlatQN1() As Double
            Get
                Return If(Me.Flat Is Nothing, 0, Project.GetFlatHeatLosses(CType(Me.Flat, Flat)) / 1000.0)
            End Get
        End Property
        Public ReadOnly Property FlatQN1Text() As String
            Get
                Return If(Me.Flat Is Nothing, "-", String.Format("QN1={0:N1} kW", Me.FlatQN1))
            End Get
        End Property
        ''' <summary>
        ''' Flat room area times the project's reheat factor, divided by 1000; for example, an area
        ''' of 80 with a factor of 11 gives 0.88. The FlatHeatLoss source uses it as the demand at
        ''' 20.
        ''' </summary>
        Public ReadOnly Property FlatQN2() As Double
            Get
                Dim flatheatingarea As Double = Me.Project.GetFlatRoomsArea(CType(Me.Flat, Flat))
                Dim flatreheatfactor As Double = Me.Project.HeatingSettings.EN12831Settings.ReheatFactor
                Return If(Me.Flat Is Nothing, 0, flatheatingarea * flatreheatfactor / 1000.0)
            End Get
        End Property
        Public ReadOnly Property FlatQN2Text() As String
            Get
                Return String.Format("QN2={0:N1} kW", FlatQN2)
            End Get
        End Property
        ''' <summary>
        ''' Labels for the two demand points. Ta2 is fixed at 20, the same temperature GetDemandLine
        ''' pairs with FlatQN2.
        ''' </summary>
        Public ReadOnly Property FlatTa1() As String
            Get
                Return String.Format("Ta1={0:N0} C", Me.Project.HeatingSettings.THITA_e)
            End Get
        End Property
        Public ReadOnly Property FlatTa2() As String
            Get
                Return "Ta2=20 C"
            End Get
        End Property
#Region "Model Table Group properties"
        ''' <summary>
        ''' Cooling rating text with its EER, or "-" without a model or with a rating of 0 or less;
        ''' the other QC and QH properties follow the same pattern.
        ''' </summary>
        Public ReadOnly Property QC_7_12() As String
            Get
                If Me.Model Is Nothing Then Return "-"
                Return If(Me.Model.QC_7_12 > 0, String.Format("{0:N2} {1}, EER = {2:N2}", Me.Model.QC_7_12, Me.UnitkW, Me.Model.EER_7_12), "-")
            End Get
        End Property
        Public ReadOnly Property QC_18_23() As String
            Get
                If Me.Model Is Nothing Then Return "-"
                Return If(Me.Model.QC_18_23 > 0, String.Format("{0:N2} {1}, EER = {2:N2}", Me.Model.QC_18_23, Me.UnitkW, Me.Model.EER_18_23), "-")
            End Get
        End Property
        ''' <summary>
        ''' Heating rating text with its COP for the 30/35 condition, or "-" without a model or with
        ''' a rating of 0 or less.
        ''' </summary>
        Public ReadOnly Property QH_30_35() As String
            Get
                If Me.Model Is Nothing Then Return "-"
                Return If(Me.Model.QH_30_35 > 0, String.Format("{0:N2} {1}, COP = {2:N2}", Me.Model.QH_30_35, Me.UnitkW, Me.Model.COP_30_35), "-")
            End Get
        End Property
        ''' <summary>
        ''' Embeds the QH_30_35 text. The N2 specifier has no effect on a string argument, so the
        ''' result is "(30/35°C)=" followed by that text or by "-".
        ''' </summary>
        Public ReadOnly Property QH_30_35_Legend() As String
            Get
                Return String.Format("(30/35°C)={0:N2}", QH_30_35)
            End Get
        End Property
        Public ReadOnly Property QH_40_45() As String
            Get
                If Me.Model Is Nothing Then Return "-"
                Return If(Me.Model.QH_40_45 > 0, String.Format("{0:N2} {1}, COP = {2:N2}", Me.Model.QH_40_45, Me.UnitkW, Me.Model.COP_40_45), "-")
            End Get
        End Property
        Public ReadOnly Property QH_40_45_Legend() As String
            Get
                Return String.Format("(40/45°C)={0:N2}", QH_40_45)
            End Get
        End Property
        Public ReadOnly Property QH_47_55() As String
            Get
                If Me.Model Is Nothing Then Return "-"
                Return If(Me.Model.QH_47_55 > 0, String.Format("{0:N2} {1}, COP = {2:N2}", Me.Model.QH_47_55, Me.UnitkW, Me.Model.COP_47_55), "-")
            End Get
        End Property
        Public ReadOnly Property QH_47_55_Legend() As String
            Get
                Return String.Format("(47/55°C)={0:N2}", QH_47_55)
            End Get
        End Property
        Public ReadOnly Property QH_55_65() As String
            Get
                If Me.Model Is Nothing Then Return "-"
                Return If(Me.Model.QH_55_65 > 0, String.Format("{0:N2} {1}, COP = {2:N2}", Me.Model.QH_55_65, Me.UnitkW, Me.Model.COP_55_65), "-")
            End Get
        End Property
        Public ReadOnly Property QH_55_65_Legend() As String
            Get
                Return String.Format("(55/65°C)={0:N2}", QH_55_65)
            End Get
        End Property
#End Region 'Model Table Group properties

#Region "Accessories Table"
        ''' <summary>
        ''' The null-conditional chain yields Nothing when ModelTable is missing, and If turns that
        ''' into "-".
        ''' </summary>
        Public ReadOnly Property Operation() As String
            Get
                Return If(Me.ModelTable?.Operation.ToString, "-")
            End Get
        End Property
        ''' <summary>
        ''' Returns False when there is no ModelTable; the two accessory flags below behave the same
        ''' way.
        ''' </summary>
        Public ReadOnly Property HasDomesticHotWaterTank() As Boolean
            Get
                Return If(Me.ModelTable?.HasDomesticHotWaterTank, False)
            End Get
        End Property
        Public ReadOnly Property HasElectricHeater() As Boolean
            Get
                Return If(Me.ModelTable?.HasElectricHeater, False)
            End Get
        End Property
        Public ReadOnly Property InverterDriven() As Boolean
            Get
                Return If(Me.ModelTable?.InverterDriven, False)
            End Get
        End Property
#End Region 'Accessories Table'

#Region "Sketches"
        ''' <summary>
        ''' Draws the model's indoor figures and places them with the 2D indoor matrix. It then
        ''' appends grip sketches of every connection port after the transform, so the ports keep
        ''' the positions they already have in the drawing.
        ''' </summary>
        Public Function GetSketchIndoorUnit(ByVal Document As vdDocument, ByVal selected As Boolean, ByVal sketchType As Sketcher2D.SketchType) As Sketch
            Dim sk As New Sketch(Me)
            sk.Figures.AddRange(Model.GetInDoorUnit2DFigures(Document, Building.LengthUnit, selected, sketchType))
            sk.TransformBy(ElementMatrixIndoorUnit(True))

            For Each port In Me.GetConnectionPorts()
                sk.Figures.AddRange(port.GetSketch2D(Document, 0.0175, 0.006, True, True, True, True, Sketcher2D.SketchType.Grips))
            Next

            Return sk
        End Function


        ''' <summary>
        ''' Draws the indoor unit in 3D in LightGray unless a colour is passed; the default empty
        ''' Color counts as not passed. Monobloc models get an empty sketch.
        ''' </summary>
        Public Function GetIndoorSketch3D(ByVal Document As vdDocument, Optional ByVal Color As Color = Nothing) As Sketch
            Dim sk As New Sketch(Me)

            Dim tColor As Color = System.Drawing.Color.LightGray
            If Color <> Nothing Then
                tColor = Color
            End If

            If Model.HeatPumpTable.HeatPumpType <> HeatPumpTypes.Monobloc Then
                sk.Figures.AddRange(Model.GetInDoorUnit3DFigures(Document, tColor, Building.LengthUnit, Building.ViewSettings.ViewType3D, Building.ViewSettings.CylinderResolution, True))
                sk.TransformBy(ElementMatrixIndoorUnit(False))
            End If
            Return sk
        End Function
#End Region
#Region "Layout"
        ''' <summary>
        ''' Cached indoor boxes filled by UpdateGeometry; they start empty.
        ''' </summary>
        Protected _IndoorLegendBoundingBox As VelmeMex.Geometry.Box = New Box()
        Protected _IndoorBoundingBox As VelmeMex.Geometry.Box = New Box()
#End Region

#End Region 'Heat Pump Calculations

#Region "Heat Pump AutoSizing"
        ''' <summary>
        ''' Axis summary; the defaults give "-20 - 20 / ΔTa=5°C".
        ''' </summary>
        Public ReadOnly Property GraphAxisTa() As String
            Get
                Return String.Format("{0:N0} - {1:N0} / ΔTa={2:N0}°C", Graph_Ta_min, Graph_Ta_max, Graph_DTa)

            End Get
        End Property
        ''' <summary>
        ''' Capacity axis summary followed by the unit text; the defaults give "0 - 20 / ΔTa=5" plus
        ''' the unit.
        ''' </summary>
        Public ReadOnly Property GraphAxisQ() As String
            Get
                Return String.Format("{0:N0} - {1:N0} / ΔTa={2:N0} {3}", Graph_Q_min, Graph_Q_max, Graph_DQ, UnitkW)
            End Get
        End Property
        Public Property Two() As Double
            Get
                Return Me._Two.Value
            End Get
            Set(ByVal value As Double)
                Me._Two.Value = value
            End Set
        End Property
        Public Property Graph_Ta_min() As Double
            Get
                Return Me._Graph_Ta_min.Value
            End Get
            Set(ByVal value As Double)
                Me._Graph_Ta_min.Value = value
            End Set
        End Property
        Public Property Graph_Ta_max() As Double
            Get
                Return Me._Graph_Ta_max.Value
            End Get
            Set(ByVal value As Double)
                Me._Graph_Ta_max.Value = value
            End Set
        End Property
        Public Property Graph_DTa() As Double
            Get
                Return Me._Graph_DTa.Value
            End Get
            Set(ByVal value As Double)
                Me._Graph_DTa.Value = value
            End Set
        End Property
        Public Property Graph_Q_min() As Double
            Get
                Return Me._Graph_Q_min.Value
            End Get
            Set(ByVal value As Double)
                Me._Graph_Q_min.Value = value
            End Set
        End Property
        Public Property Graph_Q_max() As Double
            Get
                Return Me._Graph_Q_max.Value
            End Get
            Set(ByVal value As Double)
                Me._Graph_Q_max.Value = value
            End Set
        End Property
        Public Property Graph_DQ() As Double
            Get
                Return Me._Graph_DQ.Value
            End Get
            Set(ByVal value As Double)
                Me._Graph_DQ.Value = value
            End Set
        End Property
        ''' <summary>
        ''' Stored in a TInteger and cast back on read.
        ''' </summary>
        Public Property HeatingCapacitySource() As HeatPump.HeatingCapacityPointsSource
            Get
                Return CType(Me._HeatingCapacitySource.Value, HeatingCapacityPointsSource)
            End Get
            Set(ByVal value As HeatPump.HeatingCapacityPointsSource)
                Me._HeatingCapacitySource.Value = value
            End Set
        End Property
        Public Property HeatingDemandSource() As HeatingDemandPointsSource
            Get
                Return CType(Me._HeatingDemandSource.Value, HeatingDemandPointsSource)
            End Get
            Set(ByVal value As HeatPump.HeatingDemandPointsSource)
                Me._HeatingDemandSource.Value = value
            End Set
        End Property
        Public Property Graph_Loss_Ta1() As Double
            Get
                Return Me._Graph_Loss_Ta1.Value
            End Get
            Set(ByVal value As Double)
                Me._Graph_Loss_Ta1.Value = value
            End Set
        End Property
        Public Property Graph_Loss_Q1() As Double
            Get
                Return Me._Graph_Loss_Q1.Value
            End Get
            Set(ByVal value As Double)
                Me._Graph_Loss_Q1.Value = value
            End Set
        End Property
        Public Property Graph_Loss_Ta2() As Double
            Get
                Return Me._Graph_Loss_Ta2.Value
            End Get
            Set(ByVal value As Double)
                Me._Graph_Loss_Ta2.Value = value
            End Set
        End Property
        Public Property Graph_Loss_Q2() As Double
            Get
                Return Me._Graph_Loss_Q2.Value
            End Get
            Set(ByVal value As Double)
                Me._Graph_Loss_Q2.Value = value
            End Set
        End Property

        ''' <summary>
        ''' Builds the sizing chart and, as a side effect, records CrossSectionIndex. It sets up the
        ''' axes, draws the capacity curve and the demand line with its θe mark, classifies the
        ''' crossing, and then adds optional heater steps. Model and its table must be set.
        ''' </summary>
        Public Function GetSizingChart(ByVal xAxisLabel As String, ByVal yAxisLabel As String) As Drawings.Charts.Chart
            ' Grid interval counts: the defaults give (20 - -20) / 5 = 8 temperature intervals and
            ' (20 - 0) / 5 = 4 capacity intervals, and CInt rounds quotients that are not whole
            ' numbers.
            Dim Xpoints As Integer = CInt((Me.Graph_Ta_max - Me.Graph_Ta_min) / Me.Graph_DTa)
            Dim Ypoints As Integer = CInt((Me.Graph_Q_max - Me.Graph_Q_min) / Me.Graph_DQ)


            Dim chartTitle As String = String.Format("{0}, {1}, {2}, Two={3}°C", Me.Model.HeatPumpTable.ManufacturerName, Me.Model.Table.Name, Me.Model.Name, Me.Two)
            Dim c As New Charts.LineChart(chartTitle, 150, 100, xAxisLabel, Me.Graph_Ta_min, Me.Graph_Ta_max, Xpoints, "N2", True, yAxisLabel, Me.Graph_Q_min, Me.Graph_Q_max, Ypoints, "N2", True)

            ' Distinct flow temperatures of the heating capacity table. The first one at or above
            ' Two is used, so Two = 40 with 35, 45 and 55 picks 45; when none qualifies,
            ' FirstOrDefault gives 0.
            Dim graph_Tw_out As IEnumerable(Of Integer) = Model.GetCapacityPointsWaterDistinctValues(CurveType.Heating)
            Dim selectedGraphTwout As Integer = graph_Tw_out.FirstOrDefault(Function(n As Integer) n >= Two)

            'Heating power curve
            Dim QH_curve_pe As New Geometry.Polyline
            Dim curveName As String = ""

            If HeatingCapacitySource = HeatingCapacityPointsSource.MaxCapacityTable Then
                ' MaxCapacityTable branch: an empty point list records NoExistsHeatPumpCurve and
                ' leaves QH_curve_pe without vertices.
                Dim pointsList As List(Of Products.HeatPumpModel.CapacityPoint) = Model.GetCapacityPointsForTw(CurveType.Heating, selectedGraphTwout).ToList
                If Not pointsList.Any Then
                    CrossSectionIndex = CrossSectionPoint.NoExistsHeatPumpCurve
                Else
                    Products.ModelDrawings.AddCapacityPolyline(c, pointsList, CurveType.Heating, Two, ShowDonutsOnCurvesFlag)
                    ' Builds the analysis curve with X as outdoor temperature and Y as capacity,
                    ' skipping points whose capacity is 0 or less. AddCapacityPolyline above draws
                    ' from the full list.
                    Dim graphPoints As List(Of Geometry.Point) =
                            (From p As Products.HeatPumpModel.CapacityPoint In pointsList Where p.Capacity > 0
                            Select New Geometry.Point(p.Ta, p.Capacity, 0)).ToList


                    QH_curve_pe = New Geometry.Polyline(graphPoints)

                    ' The power input curve is drawn for the selected table temperature, while the
                    ' capacity polyline above is passed Two.
                    Products.ModelDrawings.AddPowerInputPolyline(c, pointsList, CurveType.Heating, selectedGraphTwout, ShowDonutsOnCurvesFlag)
                End If
            Else
                ' NominalCapacity branch: a horizontal line across the chart's temperature range
                ' at the rating chosen from Two, drawn dashed red.
                QH_curve_pe = GetModelNominalHeatingCapacityPolyline()
                curveName = String.Format("{0} (QH)", VelmeMex.Applications.SimpleLocalization.L("H.P. Heating Capacity", "Θερμική Απόδοση Α.Θ."))
                c.AddPolyline(QH_curve_pe, curveName, Color.Red, LineTypes.Dashed, 0.5, Charts.Element.FillPatterns.None)

            End If

            ' Demand line from GetDemandLine, already extended to Graph_Ta_min, drawn dashed
            ' magenta, with a green mark at its value at θe.
            Dim QN_line_pe As Geometry.Polyline = GetDemandPolyline()
            Dim qn_pe_line As String = String.Format("{0} (QΝ)", VelmeMex.Applications.SimpleLocalization.L("Flat Ηeating Demand", "Θερμική Ζήτηση διαμερίσματος"))
            c.AddPolyline(QN_line_pe, qn_pe_line, Color.Magenta, LineTypes.Dashed, 0.5, Charts.Element.FillPatterns.None)

            Dim Demand_pe As Geometry.Point = GetDemandLinePoint_pe()
            c.AddMark(Demand_pe, 1.0, Color.Green, LineTypes.Dashed, 0, Charts.Element.FillPatterns.Solid, Color.Red)

            ' Classifies how the curves meet; only the first intersection returned is used.
            Dim interections As List(Of Geometry.Polyline.IntersectionData) = QH_curve_pe.IntersectionsData(QN_line_pe)
            If interections.Count = 0 Then
                ' With no crossing, a curve without vertices gives Undefined. Otherwise the
                ' curve's first vertex is compared with the demand at θe; for example, a nominal
                ' line at 15 against a demand of 12 gives HeatPumpCurve_isOverDemandCurve.
                If Not QH_curve_pe.Vertexes.Any Then
                    CrossSectionIndex = CrossSectionPoint.Undefined
                Else
                    If CType(QH_curve_pe.Vertexes(0), Geometry.Point).Y > Demand_pe.Y Then
                        CrossSectionIndex = CrossSectionPoint.HeatPumpCurve_isOverDemandCurve
                    Else
                        CrossSectionIndex = CrossSectionPoint.HeatPumpCurve_isBelowDemandCurve
                    End If
                End If
            Else

                ' Marks the crossing and projects it onto both axes. With θe = -10, a crossing at
                ' X = -5 is right of θe and one at -12 is left; an equal X counts as left.
                Dim intersectionPoint As Geometry.Point = interections(0).Point
                c.AddMark(intersectionPoint, 1.0, Color.Black, LineTypes.Dashed, 0.0, Charts.Element.FillPatterns.Solid, Color.Magenta)
                Dim ipPA As New Charts.PointWithAxisProjection(c, intersectionPoint, 1.0, False)
                c.Elements.Add(ipPA)
                If intersectionPoint.X > Demand_pe.X Then
                    CrossSectionIndex = CrossSectionPoint.IsRightOfTheta_e
                Else
                    CrossSectionIndex = CrossSectionPoint.IsLeftOfTheta_e
                End If

                Dim i As Integer


                Dim previousPower As Double
                ' Heater steps run only when the flag is set and the crossing lies right of θe;
                ' And evaluates both sides.
                If Me.ElectricHeaterFlag And CrossSectionIndex = CrossSectionPoint.IsRightOfTheta_e Then
                    Dim pointToAdd As New Geometry.Point(intersectionPoint.X, intersectionPoint.Y)
                    ' Each step i raises the original curve by the cumulative power i ×
                    ' ElectricHeaterkW, split at the current crossing X. The left part plus a
                    ' vertical drop from one step above the crossing down to it forms the dashed
                    ' curve, and the right part, starting one step above the crossing, is the
                    ' labelled continuous curve.
                    For i = 1 To Me.ElectricHeaterSteps
                        previousPower = i * Me.ElectricHeaterkW
                        Dim newQH_curve_pe As New Geometry.Polyline
                        Dim beforeReshapePointPowerPolyline As New Geometry.Polyline
                        For Each Vertex In QH_curve_pe.Vertexes
                            If CType(Vertex, Geometry.Point).X <= pointToAdd.X Then
                                newQH_curve_pe.Vertexes.Add(New Geometry.Vertex(CType(Vertex, Geometry.Point).X, CType(Vertex, Geometry.Point).Y + previousPower))
                            Else
                                beforeReshapePointPowerPolyline.Vertexes.Add(New Geometry.Vertex(CType(Vertex, Geometry.Point).X, CType(Vertex, Geometry.Point).Y + previousPower))
                            End If
                        Next
                        newQH_curve_pe.Vertexes.Add(New Geometry.Vertex(pointToAdd.X, pointToAdd.Y + Me.ElectricHeaterkW))
                        newQH_curve_pe.Vertexes.Add(New Geometry.Vertex(pointToAdd.X, pointToAdd.Y))
                        c.AddPolyline(newQH_curve_pe, "", Color.Red, LineTypes.Dashed, 0.5, Charts.Element.FillPatterns.None)


                        beforeReshapePointPowerPolyline.Vertexes.Insert(0, New Geometry.Vertex(pointToAdd.X, pointToAdd.Y + Me.ElectricHeaterkW))
                        Dim curveName2 As String = String.Format("{0} P = {1:N1} kW", VelmeMex.Applications.SimpleLocalization.L("Adding heater", "Προσθήκη αντίστασης"), previousPower)
                        c.AddPolyline(beforeReshapePointPowerPolyline, curveName2, Color.Red, LineTypes.Continuous, 0.5, Charts.Element.FillPatterns.None)


                        ' The raised curve's first crossing with the demand line becomes the split
                        ' point for the next step; with no crossing, the earlier point is kept.
                        ' For example, 2 kW steps and a first crossing at (-5, 9): step 1 draws a
                        ' drop from (-5, 11) to (-5, 9) with the curve raised by 2, and step 2
                        ' raises by 4 from the new crossing.
                        interections = newQH_curve_pe.IntersectionsData(QN_line_pe)
                        If interections.Count > 0 Then
                            pointToAdd = interections(0).Point

                            c.AddMark(pointToAdd, 1.0, Color.Black, LineTypes.Dashed, 0.0, Charts.Element.FillPatterns.Solid, Color.Magenta)
                        End If
                    Next

                End If

            End If

            Return c
        End Function
        ''' <summary>
        ''' Evaluates the demand line's equation at θe; a slope of -0.5, an intercept of 10 and θe =
        ''' -10 give the point (-10, 15).
        ''' </summary>
        Public Function GetDemandLinePoint_pe() As Geometry.Point
            Dim QN_line As Geometry.Line = GetDemandLine()
            Dim slope, yCut As Double
            QN_line.GetEquation(slope, yCut)
            Dim theta_e As Double = Me.Project.HeatingSettings.THITA_e
            Dim QN_point_pe As New Geometry.Point(theta_e, slope * theta_e + yCut)
            Return QN_point_pe
        End Function
        ''' <summary>
        ''' Turns the demand line's two end points into a polyline so it can be intersected with the
        ''' capacity polyline.
        ''' </summary>
        Public Function GetDemandPolyline() As Geometry.Polyline
            Dim qnLine_pe As New Geometry.Polyline

            Dim flatLossesline As Geometry.Line = Me.GetDemandLine()

            qnLine_pe.Vertexes.Add(New Geometry.Vertex(flatLossesline.FromPoint, 0))
            qnLine_pe.Vertexes.Add(New Geometry.Vertex(flatLossesline.ToPoint, 0))

            Return qnLine_pe
        End Function
        ''' <summary>
        ''' Chooses the rating band from Two. From 0 to 35 it uses 30/35, and from 35.1 to 45 it
        ''' uses 40/45. From 45.1 to 55 it uses 47/55, or 40/45 when that is 0. Any other value uses
        ''' 55/65, then 47/55, then 40/45, taking the first that is not 0. For example, Two = 40
        ''' gives QH_40_45, drawn as a line from Graph_Ta_min to Graph_Ta_max.
        ''' </summary>
        Public Function GetModelNominalHeatingCapacityPolyline() As Geometry.Polyline
            ' determine capacity corresponding to Two
            Dim QH1 As Double
            Select Case Me.Two
                Case 0 To 35
                    QH1 = Me.Model.QH_30_35
                Case 35.1 To 45
                    QH1 = Me.Model.QH_40_45
                Case 45.1 To 55
                    QH1 = If(Me.Model.QH_47_55 > 0, Me.Model.QH_47_55, Me.Model.QH_40_45)
                Case Else
                    QH1 = If(Me.Model.QH_55_65 > 0, Me.Model.QH_55_65, Me.Model.QH_47_55)
                    If QH1 = 0 Then QH1 = Me.Model.QH_40_45
            End Select

            Dim poly As New Geometry.Polyline

            poly.Vertexes.Add(New Geometry.Vertex(New Geometry.Point(Graph_Ta_min, QH1), 0.0))
            poly.Vertexes.Add(New Geometry.Vertex(New Geometry.Point(Graph_Ta_max, QH1), 0.0))

            Return poly

        End Function
        ''' <summary>
        ''' Draws a line through the two demand points, then moves its start to Graph_Ta_min along
        ''' the same equation. The user defaults (0, 10) and (20, 0) give a slope of -0.5 and an
        ''' intercept of 10, so the start becomes (-20, 20) and the end stays (20, 0). FlatHeatLoss
        ''' uses (θe, FlatQN1) and (20, FlatQN2).
        ''' </summary>
        Public Function GetDemandLine() As Geometry.Line
            Dim qn_slope As Double, qn_ycut As Double

            Dim QN_line As New Geometry.Line
            Select Case Me.HeatingDemandSource
                Case HeatingDemandPointsSource.FromUser
                    QN_line.FromPoint = New Geometry.Point(Graph_Loss_Ta1, Graph_Loss_Q1)
                    QN_line.ToPoint = New Geometry.Point(Graph_Loss_Ta2, Graph_Loss_Q2)
                Case HeatingDemandPointsSource.FlatHeatLoss
                    QN_line.FromPoint = New Geometry.Point(Me.Project.HeatingSettings.THITA_e, FlatQN1)
                    QN_line.ToPoint = New Geometry.Point(20, FlatQN2)
            End Select
            ' The equation is taken before FromPoint moves, so the extended start stays on the
            ' original line.
            QN_line.GetEquation(qn_slope, qn_ycut)
            QN_line.FromPoint.X = Graph_Ta_min
            QN_line.FromPoint.Y = qn_slope * Graph_Ta_min + qn_ycut
            Return QN_line
        End Function
        Protected Property HP_Factor_FD() As Double
            Get
                Return Me._HP_Factor_FD.Value
            End Get
            Set(ByVal value As Double)
                Me._HP_Factor_FD.Value = value
            End Set
        End Property
        Protected Property HP_Factor_FLH() As Double
            Get
                Return Me._HP_Factor_FLH.Value
            End Get
            Set(ByVal value As Double)
                Me._HP_Factor_FLH.Value = value
            End Set
        End Property

        ''' <summary>
        ''' Guidance text for the stored CrossSectionIndex, shown in two lines of a short finding
        ''' followed by a suggested model change or heater addition.
        ''' </summary>
        Public ReadOnly Property CrossSectionHelpText() As String
            Get
                Select Case Me.CrossSectionIndex
                    Case CrossSectionPoint.HeatPumpCurve_isBelowDemandCurve
                        Return VelmeMex.Applications.SimpleLocalization.L("The heating capacity curve is below the heating demand curve", "Η καμπύλη θερμικής απόδοσης της Α.Θ. είναι κάτω από την καμπύλη ζήτησης") & vbCrLf & _
                               VelmeMex.Applications.SimpleLocalization.L("Select a bigger heat pump model", "Επιλέξτε ένα μεγαλύτερο μοντέλο Α.Θ.")
                    Case CrossSectionPoint.HeatPumpCurve_isOverDemandCurve
                        Return VelmeMex.Applications.SimpleLocalization.L("The heating capacity curve is above the heating demand curve", "Η καμπύλη θερμικής απόδοσης της Α.Θ. είναι πάνω από την καμπύλη ζήτησης") & vbCrLf & _
                               VelmeMex.Applications.SimpleLocalization.L("Select a smaller heat pump model", "Επιλέξτε ένα μικρότερο μοντέλο Α.Θ.")
                    Case CrossSectionPoint.NoExistsHeatPumpCurve
                        Return VelmeMex.Applications.SimpleLocalization.L("There is not the table with Maximum heating capacity for model ", "Δεν υπάρχει πίνακας με Maximum θερμική απόδοση για το μοντέλο") & " : " & Me.ModelName & vbCrLf & _
                               VelmeMex.Applications.SimpleLocalization.L("Try the curve from nominla heating capacity", "Δοκιμάστε την καμπύλη από την ονομαστική θερμική απόδοση")
                    Case CrossSectionPoint.IsLeftOfTheta_e 'Cross at: θe
                        Return VelmeMex.Applications.SimpleLocalization.L("The heating capacity curve cuts the heating demand curve left to θe.", "Η καμπύλη θερμικής απόδοσης της Α.Θ. τέμνει την καμπύλη θερμικής ζήτησης αριστερά από το θe.") & vbCrLf & _
                               VelmeMex.Applications.SimpleLocalization.L("Select a smaller heat pump model", "Επιλέξτε ένα μικρότερο μοντέλο Α.Θ.")
                    Case CrossSectionPoint.IsRightOfTheta_e
                        Return VelmeMex.Applications.SimpleLocalization.L("The heating capacity curve cuts the heating demand curve right to θe.", "Η καμπύλη θερμικής απόδοσης της Α.Θ. τέμνει την καμπύλη  θερμικής ζήτησης δεξιά από το θe.") & vbCrLf & _
                               VelmeMex.Applications.SimpleLocalization.L("Select a bigger heat pump model or add electric resistances", "Επιλέξτε ένα μεγαλύτερο μοντέλο Α.Θ. ή προσθέστε ηλεκτρικές αντιστάσεις")
                    Case Else
                        Return "to be written ....."
                End Select
            End Get
        End Property
        ''' <summary>
        ''' Cast from the stored integer; GetSizingChart overwrites it on every run.
        ''' </summary>
        Public Property CrossSectionIndex() As CrossSectionPoint
            Get
                Return CType(Me._CrossSectionIndex.Value, CrossSectionPoint)
            End Get
            Set(ByVal value As CrossSectionPoint)
                Me._CrossSectionIndex.Value = value
            End Set
        End Property
        Public Property ShowDonutsOnCurvesFlag() As Boolean
            Get
                Return Me._ShowDonutsOnCurvesFlag.Value
            End Get
            Set(value As Boolean)
                Me._ShowDonutsOnCurvesFlag.Value = value
            End Set
        End Property
        Public Property ElectricHeaterFlag() As Boolean
            Get
                Return Me._ElectricHeaterFlag.Value
            End Get
            Set(ByVal value As Boolean)
                Me._ElectricHeaterFlag.Value = value
            End Set
        End Property
        ''' <summary>
        ''' Number of heater steps GetSizingChart adds, one loop pass each.
        ''' </summary>
        Public Property ElectricHeaterSteps() As Integer
            Get
                Return Me._ElectricHeaterSteps.Value
            End Get
            Set(ByVal value As Integer)
                Me._ElectricHeaterSteps.Value = value
            End Set
        End Property
        ''' <summary>
        ''' Power of one heater step; GetSizingChart multiplies it by the step number for each
        ''' raised curve and uses one step for each vertical drop.
        ''' </summary>
        Public Property ElectricHeaterkW() As Double
            Get
                Return Me._ElectricHeaterkW.Value
            End Get
            Set(ByVal value As Double)
                Me._ElectricHeaterkW.Value = value
            End Set
        End Property
#End Region 'Heat Pump AutoSizing
    End Class

End Namespace
