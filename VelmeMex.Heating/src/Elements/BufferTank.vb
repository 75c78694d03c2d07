' Models a buffer tank placed on a heating floor plan. It holds its catalogue model and table,
' position, rotation, elevation and a movable legend box, and exposes read-only texts built from
' the model for grids, legends and riser drawings. UpdateGeometry has to run after changes to
' position, angle, model or legend settings, because it recomputes the cached element and legend
' boxes that IsPointInside reads and rebuilds the pipe links from the current pipe routes. Links
' pair an inlet with an outlet port: a1/a2 for the source side fed by the incoming heating route,
' b1/b2 for the first zone route, and b3/b4 for the second zone route when the model's table has
' that pair. Model ports are moved into place through ElementMatrix, while the public port
' properties return each accessory collection's final port, coloured as supply or return.
Imports VelmeMex.Architectural.Elements.Element
Imports VelmeMex.Piping.Products.ElementAccessories
Imports VelmeMex.TSystem
Imports VelmeMex.TSystem.ComponentModel
Imports VelmeMex.Math
Imports VelmeMex.Units
Imports VelmeMex.Geometry
Imports VelmeMex.DataTypes
Imports VelmeMex.Architectural
Imports VelmeMex.Architectural.Sketches
Imports VelmeMex.Architectural.Sketches.Sketcher2D
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Piping
Imports VelmeMex.Piping.Elements
Imports VelmeMex.Piping.Products
Imports VelmeMex.CrossDomain.Products
Imports VelmeMex.QuantityEstimation
Imports VelmeMex.Products
Imports VelmeMex.Drawings
Imports VelmeMex.Applications
Imports VelmeMex.WindowsForms
Imports SimpleLocalization = VelmeMex.Applications.SimpleLocalization

Namespace Elements
Public Class BufferTank
    Inherits VelmeMex.Architectural.Elements.Element
    Implements VelmeMex.Piping.Elements.IPipeConnectableWithAccessories, VelmeMex.Products.IHasProductReferences, VelmeMex.DataTypes.IHasResources, IBelongsToFlat, ICountable, IHasCategoryHelp

    ''' <summary>
    ''' Holders for the catalogue table and model. GetProductReferences passes these holders
    ''' themselves to ProductReference, and the ModelTable and Model properties cast their contents.
    ''' </summary>
    Private _ModelTable As New ObjectReference
    Private _Model As New ObjectReference
    ''' <summary>
    ''' Insertion point of the tank symbol. The element box is a square centred on it, and
    ''' ElementMatrix uses it as the origin.
    ''' </summary>
    Private _Point As New Geometry.Point
    ''' <summary>
    ''' Rotation in degrees. GetElementBoundingBox and ElementMatrix convert it to radians with
    ''' DToR.
    ''' </summary>
    Private _Angle As New TDouble(0.0, "φ", "N1", -360D, 360D, 1D, "", "", True, "Cat_Layout", SchemaInfo.PropType.Number, True, "")
    ''' <summary>
    ''' Height above the floor. ElementMatrix adds it and Floor.Elevation to the point's Z unless
    ''' asked for a 2D matrix.
    ''' </summary>
    Private _Elevation As New TDoubleU(0.0, 801, "", "N3", -100, 100, 0.1, "", "", True, "Cat_Layout", SchemaInfo.PropType.Number, True, "")
    ''' <summary>
    ''' Per-element legend switch. IsLegendVisible lets the project-wide legend mode override it.
    ''' </summary>
    Private _LegendVisible As New TBoolean(True, True, "", "", "Cat_LegendBox", SchemaInfo.PropType.YesNo, "YesNo", "")
    ''' <summary>
    ''' Corner from which GetLegendBoundingBox builds the legend rectangle. The constructor places
    ''' it one tank diameter from Point through PolarUp.
    ''' </summary>
    Private _LegendPoint As New Geometry.Point
    ''' <summary>
    ''' Legend rotation in degrees, used for both edges of the legend rectangle.
    ''' </summary>
    Private _LegendAngle As New TDouble(0.0, "φ", "N1", 0D, 360D, 1D, "", "", True, "Cat_LegendBox", SchemaInfo.PropType.Number, True, "")
    ''' <summary>
    ''' Starts at 0.1. It is replaced by the project height whenever the project shows legends on
    ''' every object (see LegendTextHeightFinal).
    ''' </summary>
    Private _LegendTextHeight As New TDoubleU(0.1, 801, "h1", "", 0.05, 1, 0.01, "", "", True, "Cat_LegendBox", SchemaInfo.PropType.Number, False, "")
    ''' <summary>
    ''' Both boxes are caches filled by UpdateGeometry and read by IsPointInside. Until the first
    ''' UpdateGeometry they hold freshly constructed boxes.
    ''' </summary>
    Private _LegendBoundingBox As New Box
    Private _ElementBoundingBox As New Box

    ''' <summary>
    ''' Display metadata for the tank's properties. The category strings used here match the keys
    ''' that CategoryHelpTopic maps to help topics.
    ''' </summary>
    Private _PipeRouteSource1Schema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "Cat_General", SchemaInfo.PropType.ReadOnlyText, False, "")
    Private _ModelSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "Cat_Model", SchemaInfo.PropType.ReadOnlyText, False, "")
    Private _TankCapacitySchema As SchemaInfo = SchemaInfo.GetSchemaInfo("", "", "", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "Cat_Model", SchemaInfo.PropType.ReadOnlyText, False, "")
    Private _Water_ltSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "V", "N0", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "Cat_Model", SchemaInfo.PropType.ReadOnlyText, False, "")
    ''' <summary>
    ''' Unit code kept beside the water volume schema. Like _TankMaxPressureUnit, it is a code from
    ''' the units system and is not interpreted in this class.
    ''' </summary>
    Private _Water_ltUnit As Integer = 2203
    Private _PmaxSchema As SchemaInfo = SchemaInfo.GetSchemaInfo("", "", "", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "Cat_Model", SchemaInfo.PropType.ReadOnlyText, False, "")
    Private _TankMaxPressureSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "Pmax", "N1", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "Cat_Model", SchemaInfo.PropType.ReadOnlyText, False, "")
    Private _TankMaxPressureUnit As Integer = 3701
    Private _ModelBrandNameSchema As SchemaInfo = SchemaInfo.GetSchemaInfo("", "", "", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "Cat_Model", SchemaInfo.PropType.ReadOnlyText, False, "")
    Private _ModelSeriesNameSchema As SchemaInfo = SchemaInfo.GetSchemaInfo("", "", "", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "Cat_Model", SchemaInfo.PropType.ReadOnlyText, False, "")
    Private _ModelFamilyNameSchema As SchemaInfo = SchemaInfo.GetSchemaInfo("", "", "", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "Cat_Model", SchemaInfo.PropType.ReadOnlyText, False, "")
    Private _ModelNameSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "Cat_Model", SchemaInfo.PropType.ReadOnlyText, False, "")
    Private _CONNECTION_PORT1Schema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "Cat_Model", SchemaInfo.PropType.ReadOnlyText, False, "")
    Private _CONNECTION_PORT2Schema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "Cat_Model", SchemaInfo.PropType.ReadOnlyText, False, "")
    Private _CONNECTION_PORT3Schema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "Cat_Model", SchemaInfo.PropType.ReadOnlyText, False, "")
    Private _CONNECTION_PIPE1Schema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "Cat_General", SchemaInfo.PropType.ReadOnlyText, False, "")
    Private _CONNECTION_PIPE2Schema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "Cat_General", SchemaInfo.PropType.ReadOnlyText, False, "")
    Private _CONNECTION_PIPE3Schema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "Cat_General", SchemaInfo.PropType.ReadOnlyText, False, "")
    ''' <summary>
    ''' Unlike the other schemas, the flat is offered as a List property under Cat_General rather
    ''' than as read-only text.
    ''' </summary>
    Private _FlatSchema As SchemaInfo = SchemaInfo.GetSchemaInfo("", "", "", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "Cat_General", SchemaInfo.PropType.List, False, "")
    Private _ModelDimensionsSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "Cat_Model", SchemaInfo.PropType.ReadOnlyText, False, "")
    Private _ModelVolumeSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "Cat_Model", SchemaInfo.PropType.ReadOnlyText, False, "")
    Private _InsulationThicknessSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "Cat_Model", SchemaInfo.PropType.ReadOnlyText, False, "")

    ''' <summary>
    ''' Leaves every reference empty. Model and Project must be set before reading properties that
    ''' dereference them without a null check, such as ModelBrandName or Building.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Stores the model and its table before Diameter is read at the end to place the legend.
    ''' Reversing that order would place the legend with the 1185 fallback diameter.
    ''' </summary>
    Public Sub New(ByVal name As String, ByVal point As VelmeMex.Geometry.Point, ByVal angle As Double, ByVal elevation As Double,
                   ByVal model As VelmeMex.CrossDomain.Products.BufferTankModel, floor As VelmeMex.Architectural.Elements.Floor, flat As Flat, project As HeatingProject)
        MyBase.New()
        Me._Elevation.Value = elevation
        Me._Floor.Obj = floor
        Me._Flat.Obj = flat
        Me._Project = project
        Me._ModelTable.Obj = model.Table
        Me._Model.Obj = model
        Me._Name.Value = name
        Me._Point = point.Copy
        Me._Angle.Value = angle
        ' Puts the legend anchor one tank diameter from the point; for example, a 1185 mm model
        ' gives an offset of 1.185 drawing units.
        Me._LegendPoint = point.PolarUp(Me.Diameter / 1000).Copy
    End Sub



#Region " Project Parameters "

    ''' <summary>
    ''' Goes through Project, so it throws NullReferenceException while no project is set.
    ''' </summary>
    Public ReadOnly Property Building As VelmeMex.Architectural.Elements.Building
        Get
            Return Me.Project.Building
        End Get
    End Property

    Public Property Project As HeatingProject
        Get
            ' _Project is held as Object, and CType throws InvalidCastException if it holds
            ' anything other than a HeatingProject.
            Return CType(Me._Project, HeatingProject)
        End Get
        Set(value As HeatingProject)
            Me._Project = value
        End Set
    End Property

    ''' <summary>
    ''' Scans every pipe of the building and returns the route of the first heating pipe that ends
    ''' at this tank, or Nothing. Only one incoming route is reported, even if several heating pipes
    ''' end here.
    ''' </summary>
    Public ReadOnly Property IncomingPipeRoute As PipeRoute
        Get
            For Each p As ConnectionPipe In Building.GetPipes()
                If p.ToElement Is Me AndAlso p.PipeFluid = PipeRunningFluid.Heating Then
                    Return p.PipeRoute
                End If
            Next
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' True when a heating pipe ends at the tank or any project route starts from it. The incoming
    ''' check runs first and short-circuits the route scan.
    ''' </summary>
    Public ReadOnly Property IsConnected As Boolean
        Get
            If Me.IncomingPipeRoute IsNot Nothing Then Return True
            If Me.OutgoingPipeRoutes.Count > 0 Then Return True

            Return False
        End Get
    End Property

    ''' <summary>
    ''' Picks the outgoing route that contains a pipe leaving from a port whose name, lower-cased,
    ''' contains "b1.outlet", so "BT1.B1.Outlet" matches. The first such route in OutgoingPipeRoutes
    ''' order wins.
    ''' </summary>
    Public ReadOnly Property OutgoingPipeRouteFromPort_b1_b2 As PipeRoute
        Get
            For Each pr As PipeRoute In Me.OutgoingPipeRoutes
                For Each pipe As ConnectionPipe In pr.GetPipes(PipeRunningFluid.All)
                    If pipe.FromElementConnectionPortName.ToLowerInvariant.Contains("b1.outlet") Then Return pipe.PipeRoute
                Next
            Next
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Same search as the b1 variant, keyed on "b3.outlet", and serves the second zone pair.
    ''' </summary>
    Public ReadOnly Property OutgoingPipeRouteFromPort_b3_b4 As PipeRoute
        Get
            For Each pr As PipeRoute In Me.OutgoingPipeRoutes
                For Each pipe As ConnectionPipe In pr.GetPipes(PipeRunningFluid.All)
                    If pipe.FromElementConnectionPortName.ToLowerInvariant.Contains("b3.outlet") Then Return pipe.PipeRoute
                Next
            Next
            Return Nothing
        End Get
    End Property

    Public Property ModelTable As BufferTankTable
        Get
            Return CType(Me._ModelTable.Obj, BufferTankTable)
        End Get
        Set(value As BufferTankTable)
            Me._ModelTable.Obj = value
        End Set
    End Property

    Public Property Model As BufferTankModel
        Get
            Return CType(Me._Model.Obj, BufferTankModel)
        End Get
        Set(value As BufferTankModel)
            Me._Model.Obj = value
        End Set
    End Property

#End Region

#Region " BIM Model "

    ''' <summary>
    ''' Maps a property category to its help topic key. A new dictionary is built on each read, and
    ''' any unlisted category yields String.Empty.
    ''' </summary>
    Public Overloads ReadOnly Property CategoryHelpTopic(category As String) As String Implements IHasCategoryHelp.CategoryHelpTopic
        Get
            Dim d As New Dictionary(Of String, String) From {
                {"Cat_General", "basic-data"},
                {"Cat_Model", "model"},
                {"Cat_Layout", "floorplan"},
                {"Cat_LegendBox", "legend-box"},
                {"Cat_Accessories", "accessories-list"}}
            Return If(d.ContainsKey(category), d(category), String.Empty)
        End Get
    End Property


    ''' <summary>
    ''' The project legend mode decides first: NoneObject hides every legend and ToAllObjects shows
    ''' every legend. Any other mode falls back to this tank's own LegendVisible.
    ''' </summary>
    Public ReadOnly Property IsLegendVisible As Boolean
        Get
            Select Case Me.Project.HeatingSettings.ObjectLegendEnum
                Case CentralHeating.ProjectShowObjectsLegend.NoneObject
                    Return False
                Case CentralHeating.ProjectShowObjectsLegend.ToAllObjects
                    Return True
            End Select
            Return Me.LegendVisible
        End Get
    End Property

#Region " Legend "

    Public Property LegendVisible As Boolean
        Get
            Return Me._LegendVisible.Value
        End Get
        Set(value As Boolean)
            Me._LegendVisible.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Only ToAllObjects replaces the tank's height with the project's LegendTextHeight, converted
    ''' to Double. Every other mode keeps the tank's own value.
    ''' </summary>
    Public ReadOnly Property LegendTextHeightFinal As Double
        Get
            Select Case Me.Project.HeatingSettings.ObjectLegendEnum
                Case CentralHeating.ProjectShowObjectsLegend.ToAllObjects
                    Return System.Convert.ToDouble(Me.Project.HeatingSettings.LegendTextHeight)
            End Select
            Return Me.LegendTextHeight
        End Get
    End Property

    Public Property LegendTextHeight As Double
        Get
            Return Me._LegendTextHeight.Value
        End Get
        Set(value As Double)
            Me._LegendTextHeight.Value = value
        End Set
    End Property

    Public Property LegendPoint As Geometry.Point
        Get
            Return Me._LegendPoint
        End Get
        Set(value As Geometry.Point)
            Me._LegendPoint = value
        End Set
    End Property

    Public Property LegendAngle As Double
        Get
            Return Me._LegendAngle.Value
        End Get
        Set(value As Double)
            Me._LegendAngle.Value = value
        End Set
    End Property

    ''' <summary>
    ''' The legend is a fixed 12 text heights wide; for example, a height of 0.1 gives a width of
    ''' 1.2.
    ''' </summary>
    Public ReadOnly Property LegendWidth As Double
        Get
            Return 12.0R * Me.LegendTextHeightFinal
        End Get
    End Property

    ''' <summary>
    ''' Three lines in fixed order: model name, dimensions, volume. LegendLines and the legend box
    ''' height follow this count.
    ''' </summary>
    Public ReadOnly Property LegendContents As List(Of String)
        Get
            Dim res As New List(Of String)
            res.Add(Me.ModelName)
            res.Add(Me.ModelDimensions)
            res.Add(Me.ModelVolume)
            Return res
        End Get
    End Property

    ''' <summary>
    ''' One more than the content lines, so 4 with the current three entries. The extra line is
    ''' counted into the legend box height.
    ''' </summary>
    Public ReadOnly Property LegendLines As Integer
        Get
            Return Me.LegendContents.Count + 1
        End Get
    End Property

    Public ReadOnly Property LegendBoundingBox As Box
        Get
            Return Me._LegendBoundingBox
        End Get
    End Property

    ''' <summary>
    ''' Builds the rotated legend rectangle from LegendPoint. p1 lies LegendWidth along the legend
    ''' angle, p2 and p4 lie H further at +90° from p1 and from LegendPoint, and Box.FromPoints
    ''' spans the four corners. Each line takes 1.7 text heights, so with a height of 0.1 and 4
    ''' lines, H = 4 × 0.17 = 0.68 and the width is 1.2.
    ''' </summary>
    Protected Function GetLegendBoundingBox() As Box
        Dim tH = Me.LegendTextHeightFinal * 1.7

        Dim H = Me.LegendLines * tH

        Dim p1 = Me.LegendPoint.Polar(Geometry.Angle.DToR(Me.LegendAngle, False), Me.LegendWidth)
        Dim p2 = p1.Polar(Geometry.Angle.DToR(Me.LegendAngle, False) + System.Math.PI / 2, H)
        Dim p4 = Me.LegendPoint.Polar(Geometry.Angle.DToR(Me.LegendAngle, False) + System.Math.PI / 2, H)
        Return Box.FromPoints(p1, p2, p4, Me.LegendPoint)
    End Function

#End Region

#Region " Grid Grouping "

    ''' <summary>
    ''' Property paths shown as grid columns, in display order. GridGroupProperties lists the same
    ''' 25 paths in the same order, split into four groups, so a column added or removed here must
    ''' be changed there too.
    ''' </summary>
    Public Shared ReadOnly Property GridVisibleColumns As String()
        Get
            Return {"Name",
                    "FlatName",
                    "CONNECTION_PIPE1",
                    "CONNECTION_PIPE2",
                    "Model.BufferTankTable.NumberOfHeatExchangers",
                    "ModelBrandName",
                    "ModelSeriesName",
                    "ModelTable.Name",
                    "Model.Name",
                    "ModelSizing",
                    "ModelDimensions",
                    "WATER_LT",
                    "TankMaxPressure",
                    "InsulationThickness",
                    "CONNECTION_PORT1",
                    "CONNECTION_PORT2",
                    "LegendVisible",
                    "LegendAngle",
                    "LegendTextHeight",
                    "LegendPoint.X",
                    "LegendPoint.Y",
                    "Point.X",
                    "Point.Y",
                    "Elevation",
                    "Angle"}
        End Get
    End Property

    Public Shared ReadOnly Property GridGroupProperties As List(Of TSystem.Triple(Of String, String(), Color))
        Get
            ' Each group's colour is looked up in the shared dictionary by the same key the group
            ' is named with.
            Dim groupsDictionary = VelmeMex.WindowsForms.Infragistics.Grids.GetGridGroupColorDictionary

            Dim res As New List(Of TSystem.Triple(Of String, String(), Color))
            res.Add(New TSystem.Triple(Of String, String(), Color)("GridGroupBasicData",
                                                                   {"Name", "FlatName", "CONNECTION_PIPE1", "CONNECTION_PIPE2", "Model.BufferTankTable.NumberOfHeatExchangers"},
                                                                   groupsDictionary("GridGroupBasicData")))

            res.Add(New TSystem.Triple(Of String, String(), Color)("GridGroupBIMModelData",
                                                                   {"ModelBrandName",
                                                                    "ModelSeriesName",
                                                                    "ModelTable.Name",
                                                                    "Model.Name",
                                                                    "ModelSizing",
                                                                    "ModelDimensions",
                                                                    "WATER_LT",
                                                                    "TankMaxPressure",
                                                                    "InsulationThickness",
                                                                    "CONNECTION_PORT1",
                                                                    "CONNECTION_PORT2"},
                                                                   groupsDictionary("GridGroupBIMModelData")))

            res.Add(New TSystem.Triple(Of String, String(), Color)("GridGroupLegendBox",
                                                                   {"LegendVisible",
                                                                    "LegendAngle",
                                                                    "LegendTextHeight",
                                                                    "LegendPoint.X",
                                                                    "LegendPoint.Y"},
                                                                   groupsDictionary("GridGroupLegendBox")))

            res.Add(New TSystem.Triple(Of String, String(), Color)("GridGroupFloorplan",
                                                                   {"Point.X",
                                                                    "Point.Y",
                                                                    "Elevation",
                                                                    "Angle"},
                                                                   groupsDictionary("GridGroupFloorplan")))
            Return res
        End Get
    End Property

#End Region

#End Region

#Region " ICountable "
    Public ReadOnly Property ResourceFile As String Implements IHasResources.ResourceFile
        Get
            Return "Heating.Elements.BufferTank"
        End Get
    End Property

    Public Overrides ReadOnly Property Domain As Architectural.Elements.Element.Domains
        Get
            Return Domains.Heating
        End Get
    End Property

    ''' <summary>
    ''' Same text as ModelVolume apart from the spaces around "=". Unlike Water_lt, it dereferences
    ''' Model without a null check.
    ''' </summary>
    Public ReadOnly Property TankCapacity As String
        Get
            Return String.Format("V = {0:N0} lit", Me.Model.WATER_LT)
        End Get
    End Property

    ''' <summary>
    ''' Numeric volume for grids, 0 when no model is set.
    ''' </summary>
    Public ReadOnly Property Water_lt As Double
        Get
            Return If(Me.Model?.WATER_LT, 0.0)
        End Get
    End Property

    ''' <summary>
    ''' Pressure formatted with no decimals, so 6.0 gives "Pmax = 6 bar". It reaches the table
    ''' through Model, whereas TankMaxPressure reads ModelTable directly.
    ''' </summary>
    Public ReadOnly Property Pmax As String
        Get
            Return String.Format("Pmax = {0:N0} bar", Me.Model.BufferTankTable.TankMaxPressure)
        End Get
    End Property

    ''' <summary>
    ''' 0 when no table is set.
    ''' </summary>
    Public ReadOnly Property TankMaxPressure As Double
        Get
            Return If(Me.ModelTable?.TankMaxPressure, 0.0)
        End Get
    End Property

    ''' <summary>
    ''' Brand, series and family all come from the model's own Table, not from the separately stored
    ''' ModelTable.
    ''' </summary>
    Public ReadOnly Property ModelBrandName As String
        Get
            Return Me.Model.Table.ManufacturerName
        End Get
    End Property

    Public ReadOnly Property ModelSeriesName As String
        Get
            Return Me.Model.Table.CategoryName
        End Get
    End Property

    Public ReadOnly Property ModelFamilyName As String
        Get
            Return Me.Model.Table.Name
        End Get
    End Property

    ''' <summary>
    ''' Shows "!!!" when no model is set, the same marker the pipe texts use for missing
    ''' connections.
    ''' </summary>
    Public ReadOnly Property ModelName As String
        Get
            Return If(Me.Model?.Name, "!!!")
        End Get
    End Property

    ''' <summary>
    ''' Connection description of the model's a1 source inlet, or an empty string when no model is
    ''' set.
    ''' </summary>
    Public ReadOnly Property CONNECTION_PORT1 As String
        Get
            Return If(Me.Model?.ConnectionPortSource1_a1_Inlet.ModelConnection.ToString, "")
        End Get
    End Property

    ''' <summary>
    ''' Describes the zone 1 b2 inlet. CONNECTION_PORT3 below describes the zone 2 b4 inlet in the
    ''' same way.
    ''' </summary>
    Public ReadOnly Property CONNECTION_PORT2 As String
        Get
            Return If(Me.Model?.ConnectionPortZone1_b2_Inlet.ModelConnection.ToString, "")
        End Get
    End Property

    Public ReadOnly Property CONNECTION_PORT3 As String
        Get
            Return If(Me.Model?.ConnectionPortZone2_b4_Inlet.ModelConnection.ToString, "")
        End Get
    End Property
    ''' <summary>
    ''' Route name plus pipe model name of the incoming heating route. A missing route, or a route
    ''' without a pipe model, is reported as not connected, in English or Greek as
    ''' SimpleLocalization chooses.
    ''' </summary>
    Public ReadOnly Property CONNECTION_PIPE1 As String
        Get
            If Me.IncomingPipeRoute IsNot Nothing AndAlso Me.IncomingPipeRoute.Model IsNot Nothing Then
                Return String.Format("{0} {1}", Me.IncomingPipeRoute.Name, Me.IncomingPipeRoute.Model.Name)

            Else
                Return String.Format("{0} !!!", SimpleLocalization.L("Not connected yet", "Δεν έχει συνδεθεί ακόμα"))
            End If

        End Get
    End Property
    ''' <summary>
    ''' Same text for the zone 1 route, found by its b1 outlet pipe.
    ''' </summary>
    Public ReadOnly Property CONNECTION_PIPE2 As String
        Get
            If Me.OutgoingPipeRouteFromPort_b1_b2 IsNot Nothing AndAlso Me.OutgoingPipeRouteFromPort_b1_b2.Model IsNot Nothing Then
                Return String.Format("{0} {1}", Me.OutgoingPipeRouteFromPort_b1_b2.Name, Me.OutgoingPipeRouteFromPort_b1_b2.Model.Name)
            Else
                Return String.Format("{0} !!!", SimpleLocalization.L("Not connected yet", "Δεν έχει συνδεθεί ακόμα"))
            End If
        End Get
    End Property
    ''' <summary>
    ''' Same text for the zone 2 route, found by its b3 outlet pipe.
    ''' </summary>
    Public ReadOnly Property CONNECTION_PIPE3 As String
        Get
            If Me.OutgoingPipeRouteFromPort_b3_b4 IsNot Nothing AndAlso Me.OutgoingPipeRouteFromPort_b3_b4.Model IsNot Nothing Then
                Return String.Format("{0} {1}", Me.OutgoingPipeRouteFromPort_b3_b4.Name, Me.OutgoingPipeRouteFromPort_b3_b4.Model.Name)
            Else
                Return String.Format("{0} !!!", SimpleLocalization.L("Not connected yet", "Δεν έχει συνδεθεί ακόμα"))
            End If
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return Me.Name
    End Function

    ''' <summary>
    ''' Two lines: the dimensions text, then the description of the project's dimension unit.
    ''' </summary>
    Public ReadOnly Property TextInfo As String
        Get
            Return String.Format("{0}{1} {2}", Me.ModelDimensions, vbNewLine, Me.UnitDim)

        End Get
    End Property

    ''' <summary>
    ''' Holds the assigned flat. The Flat getter hides it once the building no longer lists it.
    ''' </summary>
    Private _Flat As New ObjectReference

    ''' <summary>
    ''' Shadows the base Flat. It returns the stored flat only while Building.Flats contains it, so
    ''' a flat that has left the building reads as Nothing without the reference being cleared.
    ''' </summary>
    Public Shadows Property Flat As VelmeMex.Architectural.Elements.Flat _
        Implements IBelongsToFlat.Flat
        Get
            If _Flat.Obj Is Nothing Then Return Nothing

            Dim res As Flat = CType(_Flat.Obj, Flat)
            If Me.Building.Flats.Contains(res) Then Return res

            Return Nothing
        End Get
        Set(Value As VelmeMex.Architectural.Elements.Flat)
            _Flat.Obj = Value
        End Set
    End Property

    ''' <summary>
    ''' Shows "-" when no flat is set or the flat is no longer in the building.
    ''' </summary>
    Public ReadOnly Property FlatName As String
        Get
            Return If(Me.Flat?.Name, "-")
        End Get
    End Property
    ''' <summary>
    ''' Model diameter, or 1185 when no model is set. The constructor and GetElementBoundingBox
    ''' divide it by 1000 to get drawing lengths.
    ''' </summary>
    Public ReadOnly Property Diameter As Double
        Get
            Return If(Me.Model?.Diameter, 1185.0#)
        End Get
    End Property
    ''' <summary>
    ''' Model height, with the same 1185 fallback as Diameter.
    ''' </summary>
    Public ReadOnly Property Height As Double
        Get
            Return If(Me.Model?.Height, 1185.0#)
        End Get
    End Property
    ''' <summary>
    ''' Plain accessors over the typed value holders; setting them does not refresh the cached boxes
    ''' or links until UpdateGeometry runs.
    ''' </summary>
    Public Property Elevation As Double
        Get
            Return Me._Elevation.Value
        End Get
        Set(value As Double)
            Me._Elevation.Value = value
        End Set
    End Property

    Public Property Angle As Double
        Get
            Return Me._Angle.Value
        End Get
        Set(value As Double)
            Me._Angle.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Unit suffix used by TextInfo and by the riser D and H attributes.
    ''' </summary>
    Public ReadOnly Property UnitDim As String
        Get

            Return Units.UnitConverter.GetUnitDescription(Me.Project.Units.Unit_Dimensions, False)

        End Get
    End Property

    Public Property Point As Geometry.Point
        Get
            Return Me._Point
        End Get
        Set(value As Geometry.Point)
            Me._Point = value
        End Set
    End Property

    ''' <summary>
    ''' Unit code 2001 selects whole-number mm text, for example "Ø600x1500 mm". Any other code
    ''' prints the same Diameter and Height values with two decimals and an "in" suffix.
    ''' </summary>
    Public ReadOnly Property ModelDimensions As String
        Get
            If Me.Project.Units.Unit_Dimensions = 2001 Then
                Return String.Format("Ø{0:N0}x{1:N0} mm", Me.Diameter, Me.Height)
            End If

            Return String.Format("Ø{0:N2}x{1:N2} in", Me.Diameter, Me.Height)
        End Get
    End Property
    ''' <summary>
    ''' Volume rounded to whole litres, so 499.6 gives "V=500 lit".
    ''' </summary>
    Public ReadOnly Property ModelVolume As String
        Get
            Return String.Format("V={0:N0} lit", Me.Model.WATER_LT)
        End Get
    End Property
    ''' <summary>
    ''' Insulation thickness formatted as whole millimetres.
    ''' </summary>
    Public ReadOnly Property InsulationThickness As String
        Get
            Return String.Format("T={0:N0} mm", Me.Model.InsulationThickness)
        End Get
    End Property

    ''' <summary>
    ''' Typed as Object; the Project property casts it to HeatingProject.
    ''' </summary>
    Private _Project As Object

#End Region

#Region " Sketch "

    ''' <summary>
    ''' Both sketch methods create a new BufferTankSketcher per call and hand it this tank.
    ''' </summary>
    Public Overrides Function GetSketch(Document As VectorDraw.Professional.vdObjects.vdDocument, selected As Boolean, sketchType As Sketcher2D.SketchType, Optional forFloor As Floor = Nothing) As Sketch
        Return (New Heating.Sketches.BufferTankSketcher(Document)).GetSketch2D(Document, Me, selected, sketchType)
    End Function

    Public Overrides Function GetSketch3D(document As VectorDraw.Professional.vdObjects.vdDocument, selected As Boolean) As Architectural.Sketches.Sketch
        Return (New Heating.Sketches.BufferTankSketcher(document)).GetSketch3D(document, Me, selected)
    End Function

#End Region

#Region " Geometry "

    ''' <summary>
    ''' Square around the tank as computed by the last UpdateGeometry.
    ''' </summary>
    Public ReadOnly Property ElementBoundingBox As Geometry.Box
        Get
            Return Me._ElementBoundingBox
        End Get
    End Property

    ''' <summary>
    ''' Hits the tank square, or the legend box only while the legend is visible. A hidden legend is
    ''' not clickable even though its box is still computed.
    ''' </summary>
    Public Overrides Function IsPointInside(p As Geometry.Point, Optional Threshold As Double = 0.05) As Boolean
        Return Me.ElementBoundingBox.IsPointInside(p, 0) OrElse (Me.IsLegendVisible AndAlso (Me.LegendBoundingBox.IsPointInside(p, 0)))
    End Function

    ''' <summary>
    ''' Only the three legend settings are returned as common properties.
    ''' </summary>
    Public Overrides ReadOnly Property CommonProperties As List(Of String)
        Get
            Return New List(Of String) From {
                "LegendVisible",
                "LegendAngle",
                "LegendTextHeight"
            }
        End Get
    End Property

#End Region

#Region " Block Riser "

    ''' <summary>
    ''' Fixed riser-block coordinates that belong to the block files chosen by GetRiserBlockDWG.
    ''' </summary>
    Public ReadOnly Property RiserRightSupplyPoint As Geometry.Point
        Get
            Return New VelmeMex.Geometry.Point(36, 45, 0)
        End Get
    End Property

    Public ReadOnly Property RiserRightReturnPoint As Geometry.Point
        Get
            Return New Geometry.Point(36, 5)
        End Get
    End Property

    ''' <summary>
    ''' The triode flag should match the one given to GetRiserBlockDWG, since each block has its own
    ''' left supply point.
    ''' </summary>
    Public Function GetRiserLeftSupplyPoint(IstriodeValve As Boolean) As Geometry.Point

        If IstriodeValve Then Return New VelmeMex.Geometry.Point(-11, 43, 0)

        Return New VelmeMex.Geometry.Point(-15, 45, 0)
    End Function

    Public ReadOnly Property RiserLeftReturnPoint As Geometry.Point
        Get
            Return New Geometry.Point(0, 5)
        End Get
    End Property

    Public Function GetRiserBlockDWG(IsTriodeValve As Boolean) As String

        If IsTriodeValve Then
            Return "_buffer_tank_with_triode.dwg"
        Else
            Return "_buffer_tank_without_triode.dwg"
        End If

    End Function


    ''' <summary>
    ''' Tag/value pairs for the riser block, passed to General.Att as one flat array in tag, value
    ''' order. FLAT carries the localized "Buffer Tank" label, and D and H append the project's
    ''' dimension unit.
    ''' </summary>
    Public ReadOnly Property RiserAttributes As String(,)
        Get

            Return VelmeMex.Drawings.General.Att({
                                       "FLAT", SimpleLocalization.L("Buffer Tank", "Δοχείο Αδράνειας"),
                                       "NO", Me.Name,
                                       "MODEL", Me.ModelName,
                                       "Q1", String.Format("{0}", Me.ModelVolume),
                                        "D", String.Format("Ø{0:N0} {1}", Me.Diameter, Me.UnitDim),
                                       "H", String.Format("{0:N0} {1}", Me.Height, Me.UnitDim),
                                       "TO_DHW_BOILER", SimpleLocalization.L("To DHW Boiler", "Προς Δοχείο Παρασκευαστήρα ΖΝΧ")
                                       })

        End Get
    End Property

#End Region

#Region " Pipe Connection VS 2.0 "

    ''' <summary>
    ''' These expose the protected accessory collections below. Each public ConnectionPort_xx
    ''' property returns its collection's FinalPort.
    ''' </summary>
    Public ReadOnly Property InletAccessoriesPort_a1 As PipeAccessoryCollection
        Get
            Return Me._InletAccessoriesPort_a1
        End Get
    End Property
    Public ReadOnly Property OutletAccessoriesPort_a2 As PipeAccessoryCollection
        Get
            Return Me._OutletAccessoriesPort_a2
        End Get
    End Property

    Public ReadOnly Property InletAccessoriesPort_a3 As PipeAccessoryCollection
        Get
            Return Me._InletAccessoriesPort_a3
        End Get
    End Property
    Public ReadOnly Property OutletAccessoriesPort_a4 As PipeAccessoryCollection
        Get
            Return Me._OutletAccessoriesPort_a4
        End Get
    End Property

    Public ReadOnly Property OutletAccessoriesPort_b1 As PipeAccessoryCollection
        Get
            Return Me._OutletAccessoriesPort_b1
        End Get
    End Property
    Public ReadOnly Property InletAccessoriesPort_b2 As PipeAccessoryCollection
        Get
            Return Me._InletAccessoriesPort_b2
        End Get
    End Property
    Public ReadOnly Property OutletAccessoriesPort_b3 As PipeAccessoryCollection
        Get
            Return Me._OutletAccessoriesPort_b3
        End Get
    End Property
    Public ReadOnly Property InletAccessoriesPort_b4 As PipeAccessoryCollection
        Get
            Return Me._InletAccessoriesPort_b4
        End Get
    End Property

    ''' <summary>
    ''' Model port a1 moved into place by ElementMatrix. A new transformed port is made on each
    ''' read, so two reads give different objects.
    ''' </summary>
    Protected ReadOnly Property ConnectionPort_a1_InletOnModel As ConnectionPort
        Get
            Return Me.Model.ConnectionPortSource1_a1_Inlet.GetNewTransformed(Me.ElementMatrix)
        End Get
    End Property
    Protected ReadOnly Property ConnectionPort_a2_OutletOnModel As ConnectionPort
        Get
            Return Me.Model.ConnectionPortSource1_a2_Outlet.GetNewTransformed(Me.ElementMatrix)
        End Get
    End Property
    ''' <summary>
    ''' FinalPort of the a1 accessory chain, recoloured with the supply colour on every read.
    ''' Nothing passes through unchanged.
    ''' </summary>
    Public ReadOnly Property ConnectionPort_a1_Inlet As ConnectionPort
        Get

            Dim r = Me._InletAccessoriesPort_a1.FinalPort
            If r IsNot Nothing Then r.VectorColor = Me.Project.PipeSettings.HeatingWaterSupplyFluidColor
            Return r
        End Get
    End Property
    ''' <summary>
    ''' a2 is the source return, so it takes the return colour.
    ''' </summary>
    Public ReadOnly Property ConnectionPort_a2_Outlet As ConnectionPort
        Get
            Dim r = Me._OutletAccessoriesPort_a2.FinalPort
            If r IsNot Nothing Then r.VectorColor = Me.Project.PipeSettings.HeatingWaterReturnFluidColor
            Return r
        End Get
    End Property
    ''' <summary>
    ''' Returns the model port only for tables that have the a3/a4 pair, and Nothing otherwise.
    ''' </summary>
    Protected ReadOnly Property ConnectionPort_a3_InletOnModel As ConnectionPort
        Get

            Return If(Me.Model.BufferTankTable.IsPortPair_a3_a4, Me.Model.ConnectionPortSource2_a3_Inlet, Nothing)
        End Get
    End Property
    ''' <summary>
    ''' Returns Nothing when the table lacks the a3/a4 pair. Otherwise it prefixes the tank name to
    ''' the final port's name (tank "BT1" and port "a3" give "BT1.a3") and sets the supply colour.
    ''' </summary>
    Public ReadOnly Property ConnectionPort_a3_Inlet As ConnectionPort
        Get


            If ConnectionPort_a3_InletOnModel Is Nothing Then Return Nothing
            Dim r = Me._InletAccessoriesPort_a3.FinalPort
            If r IsNot Nothing Then
                r.Name = String.Format("{0}.{1}", Me.Name, r.Name)
                r.VectorColor = Me.Project.PipeSettings.HeatingWaterSupplyFluidColor
            End If
            Return r
        End Get
    End Property
    Protected ReadOnly Property ConnectionPort_a4_OutletOnModel As ConnectionPort
        Get
            Return If(Me.Model.BufferTankTable.IsPortPair_a3_a4, Me.Model.ConnectionPortSource2_a4_Outlet, Nothing)
        End Get
    End Property
    ''' <summary>
    ''' Same as a3, but with the return colour.
    ''' </summary>
    Public ReadOnly Property ConnectionPort_a4_Outlet As ConnectionPort
        Get
            If ConnectionPort_a4_OutletOnModel Is Nothing Then Return Nothing
            Dim r = Me._OutletAccessoriesPort_a4.FinalPort
            If r IsNot Nothing Then
                r.Name = String.Format("{0}.{1}", Me.Name, r.Name)
                r.VectorColor = Me.Project.PipeSettings.HeatingWaterReturnFluidColor
            End If
            Return r
        End Get
    End Property

    ''' <summary>
    ''' Zone 1 ports: b2 is the inlet and gets the return colour, and b1 is the outlet and gets the
    ''' supply colour.
    ''' </summary>
    Protected ReadOnly Property ConnectionPort_b2_InletOnModel As ConnectionPort
        Get
            Return Me.Model.ConnectionPortZone1_b2_Inlet.GetNewTransformed(Me.ElementMatrix)
        End Get
    End Property
    Public ReadOnly Property ConnectionPort_b2_Inlet As ConnectionPort
        Get

            Dim r = Me._InletAccessoriesPort_b2.FinalPort
            If r IsNot Nothing Then r.VectorColor = Me.Project.PipeSettings.HeatingWaterReturnFluidColor
            Return r


        End Get
    End Property
    Protected ReadOnly Property ConnectionPort_b1_OutletOnModel As ConnectionPort
        Get
            Return Me.Model.ConnectionPortZone1_b1_Outlet.GetNewTransformed(Me.ElementMatrix)
        End Get

    End Property
    Public ReadOnly Property ConnectionPort_b1_Outlet As ConnectionPort
        Get
            Dim r = Me._OutletAccessoriesPort_b1.FinalPort
            If r IsNot Nothing Then r.VectorColor = Me.Project.PipeSettings.HeatingWaterSupplyFluidColor
            Return r
        End Get
    End Property
    ''' <summary>
    ''' Zone 2 model ports exist only when the table has the b3/b4 pair. Without it, the public b3
    ''' and b4 properties return Nothing.
    ''' </summary>
    Protected ReadOnly Property ConnectionPort_b4_InletOnModel As ConnectionPort
        Get
            Return If(Me.Model.BufferTankTable.IsPortPair_b3_b4, Me.Model.ConnectionPortZone2_b4_Inlet.GetNewTransformed(Me.ElementMatrix), Nothing)
        End Get
    End Property
    Protected ReadOnly Property ConnectionPort_b3_OutletOnModel As ConnectionPort
        Get
            Return If(Me.Model.BufferTankTable.IsPortPair_b3_b4, Me.Model.ConnectionPortZone2_b3_Outlet.GetNewTransformed(Me.ElementMatrix), Nothing)
        End Get
    End Property
    Public ReadOnly Property ConnectionPort_b3_Outlet As ConnectionPort
        Get
            If ConnectionPort_b3_OutletOnModel Is Nothing Then Return Nothing
            Dim r = Me._OutletAccessoriesPort_b3.FinalPort
            If r IsNot Nothing Then r.VectorColor = Me.Project.PipeSettings.HeatingWaterSupplyFluidColor
            Return r
        End Get
    End Property
    Public ReadOnly Property ConnectionPort_b4_Inlet As ConnectionPort
        Get


            If ConnectionPort_b4_InletOnModel Is Nothing Then Return Nothing
            Dim r = Me._InletAccessoriesPort_b4.FinalPort
            If r IsNot Nothing Then r.VectorColor = Me.Project.PipeSettings.HeatingWaterReturnFluidColor
            Return r

        End Get
    End Property

    ''' <summary>
    ''' One accessory chain per port. UpdateGeometry hands each chain to the PipeLink of its port.
    ''' </summary>
    Protected _InletAccessoriesPort_a1 As New PipeAccessoryCollection
    Protected _OutletAccessoriesPort_a2 As New PipeAccessoryCollection
    Protected _InletAccessoriesPort_a3 As New PipeAccessoryCollection
    Protected _OutletAccessoriesPort_a4 As New PipeAccessoryCollection
    Protected _OutletAccessoriesPort_b1 As New PipeAccessoryCollection
    Protected _InletAccessoriesPort_b2 As New PipeAccessoryCollection
    Protected _OutletAccessoriesPort_b3 As New PipeAccessoryCollection
    Protected _InletAccessoriesPort_b4 As New PipeAccessoryCollection

    ''' <summary>
    ''' Collects every project route that starts at this tank, in project order. The Contains check
    ''' drops a route listed twice.
    ''' </summary>
    Public ReadOnly Property OutgoingPipeRoutes As IList(Of PipeRoute)
        Get
            Dim l As New List(Of PipeRoute)

            For Each pr As PipeRoute In Me.Project.PipeRoutes
                If Not l.Contains(pr) Then
                    If pr.FromElement Is Me Then
                        l.Add(pr)
                    End If
                End If
            Next

            Return l

        End Get
    End Property

    ''' <summary>
    ''' The centre grip is always offered, and the legend grip only while the legend is visible,
    ''' matching IsPointInside.
    ''' </summary>
    Public Overrides ReadOnly Property Grips As List(Of aPoint)
        Get
            Dim l As New List(Of aPoint)

            l.Add(New aPoint(Me.Point, Me, aPoint.PointType.SymbolCenterPoint, -1, ""))
            If Me.IsLegendVisible Then
                l.Add(New aPoint(Me.LegendPoint, Me, aPoint.PointType.Legend, -1, Nothing))
            End If

            Return l

        End Get
    End Property

    ''' <summary>
    ''' Recomputes both cached boxes, then sets the overall box to the element box, widened by the
    ''' legend box only when the legend is visible. The legend box is computed either way, so it is
    ''' ready when the legend is switched on.
    ''' </summary>
    Public Overrides Sub UpdateGeometry(Optional Args As Object = Nothing)

        Me._ElementBoundingBox = GetElementBoundingBox()

        Me._LegendBoundingBox = Me.GetLegendBoundingBox
        Me._BoundingBox = Box.FromBoxes(Me._ElementBoundingBox)
        If Me.IsLegendVisible Then Me._BoundingBox.ExpandToInclude(Me._LegendBoundingBox)

        ' Without a model there are no ports, so the previous pipe links are kept untouched.
        If Me._Model.Obj IsNot Nothing Then

            ' Links are rebuilt from scratch on every call, from the current pipe routes.
            Me._PipeLinks.Clear()

            ' The source pair a1/a2 takes the first incoming pipe and the source route's pipe leaving this tank.
            ' Each link is created with its partner, so l2 receives l1 in its constructor and
            ' l1.Pair is set afterwards to close the pairing both ways.
            Dim l1 As New PipeLink(Me, Me.ConnectionPort_a1_InletOnModel, Me._InletAccessoriesPort_a1, Me.GetIncomingPipes.FirstOrDefault, Nothing)
            Dim l2 As New PipeLink(Me, Me.ConnectionPort_a2_OutletOnModel, Me._OutletAccessoriesPort_a2, Me.GetSourceReturnPipe(), l1)
            l1.Pair = l2

            Me._PipeLinks.AddRange({l1, l2})

            ' Put the pipe of port_b1_b2 as the outpipe of port_b1_outlet

            Dim outPipe_b1_b2 As ConnectionPipe = Nothing
            Dim lastPipe_b1_b2 As ConnectionPipe = Nothing

            Dim outPipe_b3_b4 As ConnectionPipe = Nothing
            Dim lastPipe_b3_b4 As ConnectionPipe = Nothing

            ' The b1 outlet takes the first pipe of its route and the b2 inlet takes the last. A
            ' route of pipes P1, P2, P3 links P1 to b1 and P3 to b2; with no route, both stay
            ' Nothing and the links are still made.
            If Me.OutgoingPipeRouteFromPort_b1_b2 IsNot Nothing Then
                outPipe_b1_b2 = (Me.OutgoingPipeRouteFromPort_b1_b2.GetPipes(PipeRunningFluid.All).FirstOrDefault)
                lastPipe_b1_b2 = (Me.OutgoingPipeRouteFromPort_b1_b2.GetPipes(PipeRunningFluid.All).LastOrDefault)
            End If

            ' Same pairing pattern as the source pair: the inlet link is made first, and the
            ' outlet link receives it as its pair.
            l1 = New PipeLink(Me, Me.ConnectionPort_b2_InletOnModel, Me._InletAccessoriesPort_b2, lastPipe_b1_b2, Nothing)
            l2 = New PipeLink(Me, Me.ConnectionPort_b1_OutletOnModel, Me._OutletAccessoriesPort_b1, outPipe_b1_b2, l1)
            l1.Pair = l2

            Me._PipeLinks.AddRange({l1, l2})

            ' The second zone links are only created when the table has the b3/b4 pair.
            If Me.Model.BufferTankTable.IsPortPair_b3_b4 Then

                If Me.OutgoingPipeRouteFromPort_b3_b4 IsNot Nothing Then
                    outPipe_b3_b4 = (Me.OutgoingPipeRouteFromPort_b3_b4.GetPipes(PipeRunningFluid.All).FirstOrDefault)
                    lastPipe_b3_b4 = (Me.OutgoingPipeRouteFromPort_b3_b4.GetPipes(PipeRunningFluid.All).LastOrDefault)

                End If

                l1 = New PipeLink(Me, Me.ConnectionPort_b4_InletOnModel, Me._InletAccessoriesPort_b4, lastPipe_b3_b4, Nothing)
                l2 = New PipeLink(Me, Me.ConnectionPort_b3_OutletOnModel, Me._OutletAccessoriesPort_b3, outPipe_b3_b4, l1)
                l1.Pair = l2

                Me._PipeLinks.AddRange({l1, l2})

            End If

            ' Runs after every link is added, so the whole collection is updated together.
            Me._PipeLinks.UpdateGeometry(False, False)
        End If

    End Sub

    ''' <summary>
    ''' Square of side Diameter/1000, centred on Point and turned by Angle. p0 is half a side away
    ''' at +90° and half a side at +180°, then p1, p2 and p3 step one full side at a time. With the
    ''' 1185 fallback the side is 1.185, and p0 lies 0.5925 from Point along each of those
    ''' directions.
    ''' </summary>
    Private Function GetElementBoundingBox() As Box
        Dim angleRad = Geometry.Angle.DToR(Me.Angle, False)
        Dim p0 = Me.Point.Polar(angleRad + System.Math.PI / 2, Me.Diameter / 2000)
        p0 = p0.Polar(angleRad + System.Math.PI, Me.Diameter / 2000)

        Dim p1 = p0.Polar(angleRad, Me.Diameter / 1000)
        Dim p2 = p1.Polar(angleRad - System.Math.PI / 2, Me.Diameter / 1000)
        Dim p3 = p2.Polar(angleRad + System.Math.PI, Me.Diameter / 1000)

        Return Box.FromPoints(p0, p1, p2, p3)
    End Function

    ''' <summary>
    ''' Copies Point, lifts Z by Elevation plus Floor.Elevation unless LimitOn2D is set, and builds
    ''' a transform that turns the unit X axis to the direction at -Angle degrees, with p as the
    ''' origin. The model ports are placed with this matrix.
    ''' </summary>
    Public ReadOnly Property ElementMatrix(Optional LimitOn2D As Boolean = False) As VectorDraw.Geometry.Matrix
        Get

            Dim p As New VelmeMex.Geometry.Point(Me.Point)

            If Not LimitOn2D Then
                p.Z += Me.Elevation + Me.Floor.Elevation
            End If

            Dim lX As Line = New Line(p, p.Polar(Geometry.Angle.DToR(-Me.Angle, False), 1.0#), "")
            Dim vI As New VectorDraw.Geometry.Vector(New VectorDraw.Geometry.gPoint(0, 0, 0), New VectorDraw.Geometry.gPoint(1, 0, 0))
            Return MatrixUtil.GetTransformationMatrixFromRotation(vI, lX.ToVdVector, p.TogPoint)

        End Get
    End Property
#End Region

#Region " Quantity Estimation "

    ''' <summary>
    ''' The tank's own reference comes first, then those of each accessory collection in
    ''' ListsWithAccessories order.
    ''' </summary>
    Public Function GetProductReferences() As IList(Of VelmeMex.Products.IProductReference) Implements VelmeMex.Products.IHasProductReferences.GetProductReferences
        Dim res As New List(Of IProductReference)
        res.Add(New ProductReference(Me, _ModelTable, _Model))

        For Each col In Me.ListsWithAccessories
            res.AddRange(col.GetProductReferences())
        Next

        Return res
    End Function
#End Region


#Region " Not In Use "


    ''' <summary>
    ''' Delegates to a new BufferTankSketcher, passing the selection and assembly-view flags.
    ''' </summary>
    Public Overloads Function GetSketch3DWithoutPipeAccessories(Document As VectorDraw.Professional.vdObjects.vdDocument, selected As Boolean, AddArrows As Boolean, lAssemblyView As Boolean) As Architectural.Sketches.Sketch Implements IPipeConnectable.GetSketch3DWithoutPipeAccessories
        Return (New Heating.Sketches.BufferTankSketcher(Document)).GetSketch3DWithoutPipeAccessories(Document, Me, selected, lAssemblyView)

    End Function

#End Region


#Region "Pipe Accessories"

    ''' <summary>
    ''' These are the accessory lists used for product references and quantities. The order is a1,
    ''' a2, b1, b2, b3, b4.
    ''' </summary>
    ''' <summary>
    ''' No filter: every accessory family may be placed on the tank's ports.
    ''' </summary>
    Public ReadOnly Property AccessoriesFilter As IPipeAccessoryFamilyFilter Implements IHasAccessories.AccessoriesFilter
        Get
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' A new list is built on each read.
    ''' </summary>
    Public ReadOnly Property ListsWithAccessories As IEnumerable(Of PipeAccessoryCollection) Implements IHasAccessories.ListsWithAccessories
        Get
            Dim res = New ExtendedList(Of PipeAccessoryCollection)

            res.Add(Me.InletAccessoriesPort_a1)
            res.Add(Me.OutletAccessoriesPort_a2)
            res.Add(Me.OutletAccessoriesPort_b1)
            res.Add(Me.InletAccessoriesPort_b2)
            res.Add(Me.OutletAccessoriesPort_b3)
            res.Add(Me.InletAccessoriesPort_b4)

            Return res
        End Get
    End Property

#End Region


#Region "Pipe Connections"


    ''' <summary>
    ''' Rebuilt by UpdateGeometry. It stays empty until a model is set and UpdateGeometry has run.
    ''' </summary>
    Protected _PipeLinks As New PipeLinkCollection

    Public ReadOnly Property PipeLinks As PipeLinkCollection Implements IPipeConnectableWithAccessories.PipeLinks


        Get

            Return Me._PipeLinks
        End Get

    End Property

    ''' <summary>
    ''' Matches by reference (Is), not by name or position. It returns Nothing when no link holds
    ''' that exact port object.
    ''' </summary>
    Public Function GetPipeLink(elementPort As VelmeMex.Piping.Products.ConnectionPort) As PipeLink Implements IPipeConnectableWithAccessories.GetPipeLink
        For Each pl In Me.PipeLinks
            If pl.PortOnElement Is elementPort Then Return pl
        Next

        Return Nothing
    End Function

    Public Function GetConnectionPorts() As IEnumerable(Of ConnectionPort) Implements IPipeConnectableWithAccessories.GetConnectionPorts
        Return Me.PipeLinks.GetPorts
    End Function

    ''' <summary>
    ''' Each model port is added only when the matching accessory-final port exists. Every read
    ''' makes fresh transformed copies.
    ''' </summary>
    Public Function GetConnectionPortsOnModel() As IEnumerable(Of ConnectionPort) Implements IPipeConnectableWithAccessories.GetConnectionPortsOnModel

        Dim res As New ExtendedList(Of ConnectionPort)

        If Me.ConnectionPort_a1_Inlet IsNot Nothing Then res.Add(Me.ConnectionPort_a1_InletOnModel)
        If Me.ConnectionPort_a2_Outlet IsNot Nothing Then res.Add(Me.ConnectionPort_a2_OutletOnModel)
        If Me.ConnectionPort_b1_Outlet IsNot Nothing Then res.Add(Me.ConnectionPort_b1_OutletOnModel)
        If Me.ConnectionPort_b2_Inlet IsNot Nothing Then res.Add(Me.ConnectionPort_b2_InletOnModel)
        If Me.ConnectionPort_b3_Outlet IsNot Nothing Then res.Add(Me.ConnectionPort_b3_OutletOnModel)
        If Me.ConnectionPort_b4_Inlet IsNot Nothing Then res.Add(Me.ConnectionPort_b4_InletOnModel)

        Return res
    End Function

    ''' <summary>
    ''' First unconnected double point, or Nothing when there is none.
    ''' </summary>
    Public Function GetUnconnectedDoublePipeConnectionPoint() As ConnectionPoint
        Return Me.GetConnectionPoints(ConnectionPoint.Status.Unconnected, ConnectionPoint.Pairing.Double).FirstOrDefault
    End Function

    ''' <summary>
    ''' First unconnected single point. First throws InvalidOperationException when there is none,
    ''' unlike the Nothing returned by the double-point method above.
    ''' </summary>
    Public ReadOnly Property SupplyInlet As Geometry.Point
        Get
            Return Me.GetConnectionPoints(ConnectionPoint.Status.Unconnected, ConnectionPoint.Pairing.Single).First
        End Get
    End Property

    ''' <summary>
    ''' Passes the negated floor elevation to the link collection, the opposite sign of the
    ''' Floor.Elevation that ElementMatrix adds to the model ports.
    ''' </summary>
    Public Function GetConnectionPoints(status As ConnectionPoint.Status, pairing As ConnectionPoint.Pairing) As IEnumerable(Of ConnectionPoint) Implements IPipeConnectable.GetConnectionPoints
        Dim res = Me.PipeLinks.GetPoints(status, pairing, -Me.Floor.Elevation)
        Return res


    End Function

    ''' <summary>
    ''' Yields at most one pipe: the first pipe of the incoming route that ends at this tank. The
    ''' result is empty when no incoming route is found.
    ''' </summary>
    Public Function GetIncomingPipes() As IEnumerable(Of Piping.Elements.ConnectionPipe) Implements IPipeConnectable.GetIncomingPipes
        Dim res As New ExtendedList(Of ConnectionPipe)

        If Me.IncomingPipeRoute IsNot Nothing Then
            For Each p As ConnectionPipe In Me.IncomingPipeRoute.GetPipes(PipeRunningFluid.All)
                If p.ToElement Is Me Then
                    res.Add(p)
                    Exit For
                End If
            Next
        End If

        Return res
    End Function

    ''' <summary>
    ''' The first pipe of the incoming route that leaves this tank, used for the a2 link. It is
    ''' Nothing when there is no incoming route or no such pipe.
    ''' </summary>
    Private Function GetSourceReturnPipe() As ConnectionPipe
        If Me.IncomingPipeRoute IsNot Nothing Then
            For Each p As ConnectionPipe In Me.IncomingPipeRoute.GetPipes(PipeRunningFluid.All)
                If p.FromElement Is Me Then Return p
            Next
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Every pipe leaving this tank in the zone 1 route, then in the zone 2 route. A route found by
    ''' neither port name adds nothing.
    ''' </summary>
    Public Function GetOutgoingPipes() As IEnumerable(Of Piping.Elements.ConnectionPipe) Implements IPipeConnectable.GetOutgoingPipes
        Dim res As New ExtendedList(Of ConnectionPipe)


        If Me.OutgoingPipeRouteFromPort_b1_b2 IsNot Nothing Then
            For Each p As ConnectionPipe In Me.OutgoingPipeRouteFromPort_b1_b2.GetPipes(PipeRunningFluid.All)
                If p.FromElement Is Me Then
                    res.Add(p)
                End If
            Next
        End If

        If Me.OutgoingPipeRouteFromPort_b3_b4 IsNot Nothing Then
            For Each p As ConnectionPipe In Me.OutgoingPipeRouteFromPort_b3_b4.GetPipes(PipeRunningFluid.All)
                If p.FromElement Is Me Then
                    res.Add(p)
                End If
            Next
        End If
        Return res
    End Function

    ''' <summary>
    ''' Incoming pipes, then outgoing pipes, minus any listed in excludedPipes. Nothing is treated
    ''' as an empty exclusion list.
    ''' </summary>
    Public Function GetConnectedPipes(Optional excludedPipes As IEnumerable(Of Piping.Elements.ConnectionPipe) = Nothing) As IEnumerable(Of Piping.Elements.ConnectionPipe) Implements IPipeConnectable.GetConnectedPipes
        Dim res As New ExtendedList(Of ConnectionPipe)
        If excludedPipes Is Nothing Then excludedPipes = New List(Of ConnectionPipe)

        For Each p In Me.GetIncomingPipes
            If Not excludedPipes.Contains(p) Then res.Add(p)

        Next
        For Each p In Me.GetOutgoingPipes
            If Not excludedPipes.Contains(p) Then res.Add(p)
        Next

        Return res

    End Function

    ''' <summary>
    ''' Reports only the incoming route, so the result has 0 or 1 entries; the outgoing zone routes
    ''' are not included.
    ''' </summary>
    Public Function GetDistinctPipeRoutes() As IEnumerable(Of Piping.Elements.PipeRoute) Implements IPipeConnectable.GetDistinctPipeRoutes
        Dim res As New ExtendedList(Of PipeRoute)
        If Me.IncomingPipeRoute IsNot Nothing Then res.Add(Me.IncomingPipeRoute)
        Return res
    End Function

    ''' <summary>
    ''' Always Distributor, whatever fluid is asked for.
    ''' </summary>
    Public Function GetHydronicNodeType(Optional fluid As PipeRunningFluid = PipeRunningFluid.Undefined) As HydronicNodeTypes Implements IPipeConnectable.GetHydronicNodeType
        Return HydronicNodeTypes.Distributor
    End Function

    Public ReadOnly Property PipeDmin As Double Implements IHasDmin.PipeDmin
        Get
            ' Read from the project's pipe settings, not from the model.
            Return Me.Project.PipeSettings.Dmin
        End Get
    End Property

    ''' <summary>
    ''' Tooltip is the tank name and port name joined by a dot, for example "BT1.b1".
    ''' </summary>
    Public Overloads Function GetPointTooltip(point As ConnectionPoint) As String Implements IPipeConnectable.GetPointTooltip
        Return String.Format("{0}.{1}", Me.Name, point.Port.Name)
    End Function


#End Region

#Region " Quantity Estimation "

    ''' <summary>
    ''' Accessory items come first, one per accessory with both a table and a model, each labelled
    ''' with the tank name and port name. One item for the tank follows, and a single image cache
    ''' serves all of them.
    ''' </summary>
    Public Function GetQuantityEstimationItems() As List(Of QuantityEstimation.Item) Implements ICountable.GetQuantityEstimationItems

        Dim res As New List(Of QuantityEstimation.Item)
        Dim cache As New Imaging.Cache(Imaging.Cache.CachingModes.Both)

        For Each l As PipeAccessoryCollection In Me.ListsWithAccessories
            For Each p As PipeAccessory In l
                If p.Table IsNot Nothing AndAlso p.Model IsNot Nothing Then
                    ' Accessory images are looked up under "Accessories\", while the tank image
                    ' uses its table path as it is.
                    res.Add(New QuantityEstimation.Item(p.Model, cache.GetCachedImage("Accessories\" & p.Table.Image), Me.Name & " - " & l.ElementPort.Name,
                         p.Table.Name, p.Model.ToString(), 1, -1, 0, p.Model.CatalogueNo))
                End If

            Next
        Next

        res.Add(New QuantityEstimation.Item(Me.Model, cache.GetCachedImage(Me.Model.Table.Image), Me.Name,
                                            Me.Model.Table.Name, Me.Model.Name, 1, -1, 0, Me.Model.CatalogueNo))

        Return res
    End Function


#End Region


End Class
End Namespace
