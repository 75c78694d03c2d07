' Models a piece of heat-producing equipment (heating boiler, gas boiler or heat pump, judged by
' the type checks) placed on a floor of a heating project. It holds the placement, a legend box, a
' linked product table and model, and inlet and outlet accessory chains. UpdateGeometry rebuilds
' the two pipe links from the model's inlet and outlet ports, which derived classes supply, so the
' port and point queries that read PipeLinks only reflect changes after it runs. Pipe connectivity
' is found by scanning the project's pipe routes for one that starts at this element. Drawing goes
' to HeatGeneratorSketcher, and quantity estimation lists every priced accessory and then the
' generator's own model.
#Region "Imports"

Imports VelmeMex.Applications
Imports VelmeMex.DataTypes
Imports VelmeMex.Geometry
Imports VelmeMex.Math
Imports VelmeMex.Products
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Piping.Elements
Imports VelmeMex.Architectural.Sketches
Imports VelmeMex.Piping.Products
Imports VelmeMex.WindowsForms
Imports VelmeMex.DataStructures
Imports VelmeMex.Imaging
Imports VelmeMex.QuantityEstimation
Imports VelmeMex.CrossDomain.Products
Imports VelmeMex.Heating.Products
Imports VelmeMex.Piping.Products.ElementAccessories
Imports VectorDraw.Geometry
Imports VectorDraw.Render
Imports VectorDraw.Professional.vdPrimaries
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.Constants
Imports VelmeMex.TSystem.ComponentModel
Imports VelmeMex.Products.Catalogue


#End Region

Namespace Elements


    Public MustInherit Class HeatGenerator
        Inherits Element
        Implements IHasResources
        Implements INeedsInitialization
        Implements IPipeConnectableWithAccessories
        Implements IHasProductReferences
        Implements ICountable
        Implements IBelongsToFlat

#Region "Constructors"
        ''' <summary>
        ''' Kept as Object and converted to HeatingProject by the Project property. Most computed
        ''' properties read settings through it, so it must be assigned before they are used.
        ''' </summary>
        Protected _Project As Object 'HeatingProject

        ''' <summary>
        ''' The building and flat are held through references. The Flat getter also checks that the
        ''' stored flat still belongs to this building.
        ''' </summary>
        Protected _Building As New ObjectReference
        Protected _Flat As New ObjectReference

        ''' <summary>
        ''' The table and model are kept consistent by the ProductTable and ProductModel setters:
        ''' setting either one can change the other.
        ''' </summary>
        Protected _ModelTable As New ObjectReference
        Protected _Model As New ObjectReference

        ''' <summary>
        ''' Changing this through ModelSizing makes the derived class run SizeModel straight away.
        ''' </summary>
        Protected _ModelSizing As New TInteger(0, "", , , , , , , , "Cat_Model")

        Protected _SortNo As New TInteger(1)
        Protected _Point As New Point
        ''' <summary>
        ''' Stored in degrees, as its unit symbol shows. ElementMatrix and GetLegendBoundingBox
        ''' convert it with DToR before using it.
        ''' </summary>
        Protected _Angle As New TDouble(0, "°", "N1", 0D, 360D, 1D, , , , "Cat_Layout")
        ''' <summary>
        ''' Measured from the floor: ElementMatrix adds Floor.Elevation to it to get the absolute
        ''' height.
        ''' </summary>
        Protected _Elevation As New TDoubleU(0, 801, "", "N3", -100, 100, 0.1, , , , "Cat_Layout")

        ''' <summary>
        ''' Holds only the element's own choice. IsLegendVisible can override it from the project's
        ''' legend setting.
        ''' </summary>
        Protected _LegendVisible As New TBoolean(True, True, , , "Cat_LegendBox", SchemaInfo.PropType.DropDown, "YesNo")
        Protected _LegendPoint As New Point
        Protected _LegendAngle As New TDouble(0, "°", "N1", 0D, 360D, 1D, , , , "Cat_LegendBox")
        ''' <summary>
        ''' Holds only the element's own height. LegendTextHeightFinal replaces it with the project
        ''' value when the project shows legends on all objects.
        ''' </summary>
        Protected _LegendTextHeight As New TDoubleU(0.1, 801, "", "", 0.05, 1, 0.01, , , , "Cat_LegendBox", , False)

        ''' <summary>
        ''' Used as stored for hit testing, selection windows and outlines. This class only creates
        ''' it empty.
        ''' </summary>
        Protected _ElementBoundingBox As New VelmeMex.Geometry.Box
        Protected _LegendBoundingBox As New VelmeMex.Geometry.Box

        ''' <summary>
        ''' Each accessory chain's FinalPort becomes ConnectionPortInlet or ConnectionPortOutlet,
        ''' which is where pipes actually attach.
        ''' </summary>
        Protected _InletAccessories As New PipeAccessoryCollection
        Protected _OutletAccessories As New PipeAccessoryCollection

        ''' <summary>
        ''' Cleared and refilled by UpdateGeometry. Every port, point and link query reads this
        ''' collection.
        ''' </summary>
        Protected _PipeLinks As New PipeLinkCollection


        ''' <summary>
        ''' Requires non-null fFloor (with its Building), Model and Project. The building is taken
        ''' from Project and not from the floor, while the legend offset uses the floor's building
        ''' unit.
        ''' </summary>
        Public Sub New(ByVal Name As String, ByVal point As Point, ByVal angle As Double,
                       ByVal elevation As Double, ByVal Model As Model,
                       ByVal fFloor As Floor, ByVal flat As Flat, ByVal Project As HeatingProject)
            Me.Name = Name
            Me.Point = New Point(point)
            Me.Angle = angle
            Me.Elevation = elevation
            ' The fixed offset of 0.4 is converted into the building's length unit, so the legend
            ' starts the same real distance away whatever unit the building uses.
            Dim LegendOffset = Units.UnitConverter.Convert(0.4, 801, fFloor.Building.LengthUnit)
            ' The legend is placed at that offset along a half-pi angle from the insertion point,
            ' which puts it perpendicular to the zero direction.
            LegendPoint = point.Polar(AngularUnits.HalfPI, LegendOffset)
            Me.Flat = flat
            Floor = fFloor
            _Project = Project
            ' Both fields are set directly. Going through the ProductTable setter would first
            ' reset the model to the table's first model.
            _ModelTable.Obj = Model.Table
            _Model.Obj = Model
            Me.Building = Project.Building
        End Sub

        ''' <summary>
        ''' Leaves the project, floor, building and model unset. Any member that goes through
        ''' Project, Floor or Building fails until they are assigned.
        ''' </summary>
        Public Sub New()

        End Sub

        Public Sub Initialize() _
            Implements INeedsInitialization.Initialize

        End Sub

#End Region 'Constructors

#Region "Properties"

        ''' <summary>
        ''' Picks the first model type that matches. It returns "-" when there is no model or the
        ''' model is of another type.
        ''' </summary>
        Public ReadOnly Property ResourceFile As String Implements IHasResources.ResourceFile
            Get
                Select Case True
                    Case TypeOf ProductModel Is HeatBoilerModel : Return "Heating.Elements.HeatingBoiler"
                    Case TypeOf ProductModel Is GasBoilerModel : Return "Heating.Elements.GasBoiler"
                    Case TypeOf ProductModel Is HeatPumpModel : Return "Heating.Elements.HeatPump"
                    Case Else : Return "-"
                End Select
            End Get
        End Property
        Public Shadows Property Building As Building
            Get
                Return _Building.Obj
            End Get
            Set(value As Building)
                _Building.Obj = value
            End Set
        End Property

        Public Property Project As HeatingProject
            Get
                Return _Project
            End Get
            Set(value As HeatingProject)
                _Project = value
            End Set
        End Property

        ''' <summary>
        ''' Returns Nothing both when no flat is stored and when the stored flat is no longer in
        ''' Building.Flats. A stored flat therefore requires Building to be set.
        ''' </summary>
        Public Shadows Property Flat As Architectural.Elements.Flat Implements IBelongsToFlat.Flat
            Get
                If _Flat.Obj Is Nothing Then Return Nothing

                Dim LocFlat As Flat = _Flat.Obj
                If Building.Flats.Contains(LocFlat) Then Return LocFlat

                Return Nothing
            End Get
            Set(Value As Architectural.Elements.Flat)
                _Flat.Obj = Value
            End Set
        End Property

        Public ReadOnly Property CentralHeatSettings As CentralHeating
            Get
                Return Project.HeatingSettings
            End Get
        End Property

        Public Property SortNo As Integer
            Get
                Return _SortNo.Value
            End Get
            Set(value As Integer)
                _SortNo.Value = value
            End Set
        End Property

        Private ReadOnly _FlatSchema As _
            SchemaInfo = SchemaInfo.GetSchemaInfo("", "", "", Decimal.MinValue, Decimal.MaxValue, 1, , , False, "Cat_General",
                                                  SchemaInfo.PropType.Visible, False)

        Private ReadOnly _ModelDimensionsSchema As _
            SchemaInfo =
                SchemaInfo.GetSchemaInfo(0, , , Decimal.MinValue, Decimal.MaxValue, 1, , , False, "Cat_Model", SchemaInfo.PropType.Dependent,
                                         False)

#End Region

#Region "Overridables"

        Public Overrides Function ToString() As String
            Return Name
        End Function

        Public Overridable ReadOnly Property TextInfo As String
            Get
                Return $"{Name}{vbCrLf}{ModelName}"
            End Get
        End Property

        ''' <summary>
        ''' Runs a linear scan of all project routes on every read and returns the first one whose
        ''' FromElement is this generator. Returns Nothing when no route starts here. Callers such
        ''' as CONNECTION_PIPE read it several times.
        ''' </summary>
        Public ReadOnly Property PipeRoute As PipeRoute
            Get
                Dim pipeRoute1 As PipeRoute = (
                                                  From pr In Project.PipeRoutes
                                                  Where pr.FromElement Is Me
                                                ).FirstOrDefault
                Return pipeRoute1
            End Get
        End Property

        ''' <summary>
        ''' Walks breadth-first from this element's route through NextPipeRoutes and returns the
        ''' riser column of the first visited route that has one. For example, route A has no column
        ''' and A's next routes are B then C. A is dequeued, B and C are enqueued, and B's column is
        ''' returned. The Excluded list stops loops from cycling forever. Returns Nothing when there
        ''' is no route or no reachable column.
        ''' </summary>
        Public ReadOnly Property ConnectedColumn As RiserColumn
            Get
                Dim pipeRoute1 = PipeRoute
                If pipeRoute1 IsNot Nothing Then
                    Dim nxtPipeRoutes As New Queue(Of Piping.Elements.PipeRoute)
                    Dim Excluded As New List(Of Piping.Elements.PipeRoute)
                    nxtPipeRoutes.Enqueue(pipeRoute1)
                    Do While (nxtPipeRoutes.Count > 0)
                        Dim pri = nxtPipeRoutes.Dequeue()
                        Excluded.Add(pri)
                        For Each pr In pri.NextPipeRoutes
                            If Not Excluded.Contains(pr) Then nxtPipeRoutes.Enqueue(pr)
                        Next
                        If pri.RiserColumn IsNot Nothing Then Return pri.RiserColumn
                    Loop
                End If
                Return Nothing
            End Get
        End Property


        Public ReadOnly Property InletAccessories As PipeAccessoryCollection
            Get
                Return _InletAccessories
            End Get
        End Property

        Public ReadOnly Property OutletAccessories As PipeAccessoryCollection
            Get
                Return _OutletAccessories
            End Get
        End Property

        Public ReadOnly Property UnitkW As String
            Get
                Return Units.UnitConverter.GetUnitDescription(Project.Units.Unit_KiloPower, False)
            End Get
        End Property

        Public ReadOnly Property UnitDim As String
            Get
                Return Units.UnitConverter.GetUnitDescription(Project.Units.Unit_Dimensions, False)
            End Get
        End Property

        ''' <summary>
        ''' Falls back to "-" when no flat is stored or when the stored flat has left the building.
        ''' </summary>
        Public ReadOnly Property FlatName As String
            Get
                Return If(Flat?.Name, "-")
            End Get
        End Property

        ''' <summary>
        ''' Shows "!!!" as a visible marker when no product model is linked.
        ''' </summary>
        Public ReadOnly Property ModelName As String
            Get
                Return If(ProductModel?.Name, "!!!")
            End Get
        End Property

        ''' <summary>
        ''' Requires ProductTable to be set. This and ModelSeriesName have no null fallback.
        ''' </summary>
        Public ReadOnly Property ModelBrandName As String
            Get
                Return ProductTable.ManufacturerName
            End Get
        End Property

        Public ReadOnly Property ModelSeriesName As String
            Get
                Return ProductTable.CategoryName
            End Get
        End Property

        ''' <summary>
        ''' Returns the marker text whenever there is no route, or the route has no pipe model.
        ''' </summary>
        Public ReadOnly Property CONNECTION_PIPE As String
            Get
                If PipeRoute IsNot Nothing AndAlso PipeRoute.Model IsNot Nothing Then _
                    Return $"{PipeRoute.Name} {PipeRoute.Model.Name}"
                Return "Not connected yet !!"
            End Get
        End Property

        ''' <summary>
        ''' Reads Port1 from whichever of the three model types is linked. Any other model, or
        ''' Nothing, gives "-".
        ''' </summary>
        Public ReadOnly Property CONNECTION_PORT As String
            Get
                Select Case True
                    Case TypeOf ProductModel Is HeatBoilerModel : Return DirectCast(ProductModel, HeatBoilerModel).Port1.ToString
                    Case TypeOf ProductModel Is GasBoilerModel : Return DirectCast(ProductModel, GasBoilerModel).Port1.ToString
                    Case TypeOf ProductModel Is HeatPumpModel : Return DirectCast(ProductModel, HeatPumpModel).Port1.ToString
                    Case Else : Return "-"
                End Select
            End Get
        End Property

        ''' <summary>
        ''' The numbers are not converted here. Only the format and label follow the project unit.
        ''' For example, Length 800, Height 1200 and Depth 600 give "800x1200x600 mm", or
        ''' "800.00x1200.00x600.00 in" otherwise. The order is always length, height, depth.
        ''' </summary>
        Public ReadOnly Property ModelDimensions As String
            Get
                If Project.Units.Unit_Dimensions = VelmeMex.Units.Dimensions.mm Then
                    Dim L1 As String = String.Format("{0:N0}x{1:N0}x{2:N0} mm", Length, Height, Depth)
                    Return L1
                Else
                    Dim L1 As String = String.Format("{0:N2}x{1:N2}x{2:N2} in", Length, Height, Depth)
                    Return L1
                End If
            End Get
        End Property

        ''' <summary>
        ''' Chooses by the element's own runtime type, not the model's. DirectCast therefore needs
        ''' the linked model to match that element type. A heating boiler with no model gives 0
        ''' through If(). A heat pump reports the model's OU_ dimensions.
        ''' </summary>
        Protected ReadOnly Property Length As Double
            Get
                Select Case True
                    Case TypeOf Me Is HeatingBoiler : Return If(DirectCast(ProductModel, HeatBoilerModel)?.Length, 0)
                    Case TypeOf Me Is GasBoiler : Return DirectCast(ProductModel, GasBoilerModel)?.Length
                    Case TypeOf Me Is HeatPump : Return DirectCast(ProductModel, HeatPumpModel)?.OU_Length
                    Case Else : Return 0
                End Select
            End Get
        End Property

        Public ReadOnly Property Depth As Double
            Get
                Select Case True
                    Case TypeOf Me Is HeatingBoiler : Return If(DirectCast(ProductModel, HeatBoilerModel)?.Depth, 0)
                    Case TypeOf Me Is GasBoiler : Return DirectCast(ProductModel, GasBoilerModel)?.Depth
                    Case TypeOf Me Is HeatPump : Return DirectCast(ProductModel, HeatPumpModel)?.OU_Depth
                    Case Else : Return 0
                End Select
            End Get
        End Property

        Protected ReadOnly Property Height As Double
            Get
                Select Case True
                    Case TypeOf Me Is HeatingBoiler : Return If(DirectCast(ProductModel, HeatBoilerModel)?.Height, 0)
                    Case TypeOf Me Is GasBoiler : Return DirectCast(ProductModel, GasBoilerModel)?.Height
                    Case TypeOf Me Is HeatPump : Return DirectCast(ProductModel, HeatPumpModel)?.OU_Height
                    Case Else : Return 0
                End Select
            End Get
        End Property

        ''' <summary>
        ''' Converts the raw model depth into the building's length unit through
        ''' Units.ConvertDimensionsToLength. LengthU and HeightU do the same for the other two
        ''' dimensions.
        ''' </summary>
        Public ReadOnly Property DepthU As Double
            Get
                Return Units.ConvertDimensionsToLength(Depth, Building.LengthUnit)
            End Get
        End Property

        Public ReadOnly Property LengthU As Double
            Get
                Return Units.ConvertDimensionsToLength(Length, Building.LengthUnit)
            End Get
        End Property

        Public ReadOnly Property HeightU As Double
            Get
                Return Units.ConvertDimensionsToLength(Height, Building.LengthUnit)
            End Get
        End Property

        ''' <summary>
        ''' Setting a table also selects its first model. For example, a table with models M1 and M2
        ''' leaves ProductModel set to M1. A Nothing or empty table clears the model.
        ''' </summary>
        Public Property ProductTable As ModelTable
            Get
                Return _ModelTable.Obj
            End Get
            Set(value As ModelTable)
                _ModelTable.Obj = value
                If value Is Nothing OrElse value.Models.Count = 0 Then
                    _Model.Obj = Nothing
                Else
                    _Model.Obj = value.Models(0)
                End If
            End Set
        End Property

        ''' <summary>
        ''' Setting a model also moves the table to the model's own table when they differ. Setting
        ''' Nothing clears only the model and leaves the table as it was.
        ''' </summary>
        Public Property ProductModel As Model
            Get
                Return _Model.Obj
            End Get
            Set(value As Model)
                _Model.Obj = Value
                If Value IsNot Nothing AndAlso Not (Value.Table Is _ModelTable.Obj) _
                    Then _ModelTable.Obj = value.Table
            End Set
        End Property

        ''' <summary>
        ''' The new sizing is stored first, so SizeModel sees it when it is called.
        ''' </summary>
        Public Property ModelSizing As VelmeMex.Piping.Elements.Sizing
            Get
                Return _ModelSizing.Value
            End Get
            Set(value As Piping.Elements.Sizing)
                _ModelSizing.Value = value
                SizeModel()
            End Set
        End Property

        ''' <summary>
        ''' Implemented by each generator type. It is called every time ModelSizing is set.
        ''' </summary>
        Public MustOverride Sub SizeModel()
        ''' <summary>
        ''' These are the model's own ports. UpdateGeometry builds the pipe links on them.
        ''' </summary>
        Protected MustOverride ReadOnly Property ConnectionPortInletOnModel As ConnectionPort
        Protected MustOverride ReadOnly Property ConnectionPortOutletOnModel As ConnectionPort

        Public Overrides ReadOnly Property ElementErrors As IList(Of ElementError)
            Get
                Dim el As New List(Of ElementError)
                For Each p In ConnectedPipes
                    ' The rule enforced here is that a supply pipe must not end at this element
                    ' and a return pipe must not start from it. Only one error is reported per
                    ' element, however many pipes break the rule.
                    If (p.PipeFluid = PipeRunningFluid.Supply AndAlso p.ToElement Is Me) OrElse
                       (p.PipeFluid = PipeRunningFluid.Return AndAlso p.FromElement Is Me) Then
                        ' The error is anchored at the element's insertion point. The list comes
                        ' back empty when no connected pipe breaks the rule.
                        el.Add(New ElementError(Me, $"{Name} wrong pipe flow connection.", Point))
                        Exit For
                    End If
                Next
                Return el
            End Get
        End Property

        ''' <summary>
        ''' Empty by default. Derived generators supply the lines the legend shows.
        ''' </summary>
        Public Overridable ReadOnly Property LegendContents As List(Of String)
            Get
                Return New List(Of String)
            End Get
        End Property

        ''' <summary>
        ''' A project setting of NoneObject always hides the legend and ToAllObjects always shows
        ''' it. Any other setting falls back to the element's own LegendVisible.
        ''' </summary>
        Public ReadOnly Property IsLegendVisible As Boolean
            Get
                Select Case Project.HeatingSettings.ObjectLegendEnum
                    Case CentralHeating.ProjectShowObjectsLegend.NoneObject
                        Return False
                    Case CentralHeating.ProjectShowObjectsLegend.ToAllObjects
                        Return True
                End Select
                Return LegendVisible
            End Get
        End Property

        Public Property LegendVisible As Boolean
            Get
                Return _LegendVisible.Value
            End Get
            Set(value As Boolean)
                _LegendVisible.Value = value
            End Set
        End Property

        Public Property LegendPoint As Point
            Get
                Return _LegendPoint
            End Get
            Set(value As Point)
                _LegendPoint = value
            End Set
        End Property

        Public Property LegendAngle As Double
            Get
                Return _LegendAngle.Value
            End Get
            Set(value As Double)
                _LegendAngle.Value = value
            End Set
        End Property

        Public ReadOnly Property LegendBoundingBox As VelmeMex.Geometry.Box
            Get
                Return _LegendBoundingBox
            End Get
        End Property

        ''' <summary>
        ''' Builds the legend rectangle from LegendPoint along LegendAngle. The width is LegendWidth
        ''' and the height is LegendLines times 1.7 text heights. For example, with text height 0.1,
        ''' four lines and angle 0 at the origin, the separation is 0.17 and the height 0.68. The
        ''' width is 2.0, so P1=(2,0), P2=(2,0.68) and P3=(0,0.68).
        ''' </summary>
        Protected Function GetLegendBoundingBox() As VelmeMex.Geometry.Box
            Dim LegendTextSeparation As Double = 1.7 * LegendTextHeightFinal
            Dim LegendHeight As Double = LegendLines * LegendTextSeparation
            Dim P1 As Point = LegendPoint.Polar(Geometry.Angle.DToR(LegendAngle), LegendWidth)
            Dim P2 As Point = P1.Polar(Geometry.Angle.DToR(LegendAngle) + AngularUnits.HalfPI, LegendHeight)
            Dim P3 As Point = LegendPoint.Polar(Geometry.Angle.DToR(LegendAngle) + AngularUnits.HalfPI, LegendHeight)
            Return VelmeMex.Geometry.Box.FromPoints({P1, P2, P3, LegendPoint})
        End Function

        ''' <summary>
        ''' Default line count. It feeds the legend height in GetLegendBoundingBox.
        ''' </summary>
        Public Overridable ReadOnly Property LegendLines As Integer
            Get
                Return 4
            End Get
        End Property

        ''' <summary>
        ''' Default width of 20 text heights. Derived classes can override it together with
        ''' LegendLines.
        ''' </summary>
        Public Overridable ReadOnly Property LegendWidth As Double
            Get
                Return 20 * LegendTextHeightFinal
            End Get
        End Property

        ''' <summary>
        ''' The NoneObject case is empty, so it falls through to the element's own height, as any
        ''' other setting does. Only ToAllObjects uses the project-wide height.
        ''' </summary>
        Public ReadOnly Property LegendTextHeightFinal As Double
            Get
                Select Case Project.HeatingSettings.ObjectLegendEnum
                    Case CentralHeating.ProjectShowObjectsLegend.NoneObject
                    Case CentralHeating.ProjectShowObjectsLegend.ToAllObjects
                        Return Project.HeatingSettings.LegendTextHeight
                End Select
                Return LegendTextHeight
            End Get
        End Property

        Public Property LegendTextHeight As Double
            Get
                Return _LegendTextHeight.Value
            End Get
            Set(value As Double)
                _LegendTextHeight.Value = value
            End Set
        End Property


#End Region

#Region "Dimensions"

#End Region 'Dimensions

#Region "Graphic attributes"

        ''' <summary>
        ''' Lists the generator's own table and model reference first, then the references from each
        ''' accessory list, inlet before outlet.
        ''' </summary>
        Public Function GetProductReferences() As IList(Of IProductReference) _
            Implements IHasProductReferences.GetProductReferences
            Dim references As New List(Of IProductReference)
            references.Add(New ProductReference(Me, _ModelTable, _Model))
            For Each AccessoryList In ListsWithAccessories
                references.AddRange(AccessoryList.GetProductReferences)
            Next
            Return references
        End Function

        ''' <summary>
        ''' Uses a new sketcher on every call. Only the document, this element, the selection flag
        ''' and the assembly-view flag reach it.
        ''' </summary>
        Public Function GetSketch3DWithoutPipeAccessories(Document As vdDocument,
                                                          selected As Boolean,
                                                          AddArrows As Boolean,
                                                          lAssemblyView As Boolean) As Sketch _
            Implements IPipeConnectableWithAccessories.GetSketch3DWithoutPipeAccessories
            Return New Sketches.HeatGeneratorSketcher(Document).
                GetSketch3DWithoutPipeAccessories(Document, Me, selected, lAssemblyView)
        End Function

        ''' <summary>
        ''' No filter: every accessory family may be placed on the generator's ports.
        ''' </summary>
        Public Overridable ReadOnly Property AccessoriesFilter As IPipeAccessoryFamilyFilter _
            Implements IPipeConnectableWithAccessories.AccessoriesFilter
            Get
                Return Nothing
            End Get
        End Property

        ''' <summary>
        ''' Returns a new list on each call, but it holds the same two accessory collections, inlet
        ''' first and then outlet. Quantity estimation and product references follow that order.
        ''' </summary>
        Public Overridable ReadOnly Property ListsWithAccessories As IEnumerable(Of PipeAccessoryCollection) _
            Implements IPipeConnectableWithAccessories.ListsWithAccessories
            Get
                Dim col As New ExtendedList(Of PipeAccessoryCollection)
                col.Add(InletAccessories)
                col.Add(OutletAccessories)
                Return col
            End Get
        End Property

        Public ReadOnly Property PipeLinks As PipeLinkCollection _
            Implements IPipeConnectableWithAccessories.PipeLinks
            Get
                Return _PipeLinks
            End Get
        End Property

        ''' <summary>
        ''' Matches by reference against each link's PortOnElement and returns Nothing when no link
        ''' uses that port. The links only exist after UpdateGeometry.
        ''' </summary>
        Public Function GetPipeLink(elementPort As ConnectionPort) As PipeLink _
            Implements IPipeConnectableWithAccessories.GetPipeLink
            For Each pl In PipeLinks
                If pl.PortOnElement Is elementPort Then Return pl
            Next
            Return Nothing
        End Function

        ''' <summary>
        ''' Reads the ports from the current pipe links, so the result is empty until UpdateGeometry
        ''' has run.
        ''' </summary>
        Public Overridable Function GetConnectionPorts() As IEnumerable(Of ConnectionPort) _
            Implements IPipeConnectable.GetConnectionPorts
            Return PipeLinks.GetPorts()
        End Function

        ''' <summary>
        ''' The check is on the accessory chain's final port, but the port added is the model's
        ''' port. A model port appears only when the matching accessory collection reports a
        ''' FinalPort.
        ''' </summary>
        Public Overridable Function GetConnectionPortsOnModel() As IEnumerable(Of ConnectionPort) _
            Implements IPipeConnectable.GetConnectionPortsOnModel
            Dim ports As New ExtendedList(Of ConnectionPort)
            If ConnectionPortInlet IsNot Nothing Then ports.Add(ConnectionPortInletOnModel)
            If ConnectionPortOutlet IsNot Nothing Then ports.Add(ConnectionPortOutletOnModel)
            Return ports
        End Function

        ''' <summary>
        ''' Requires Floor to be set, because the negated floor elevation is passed to the link
        ''' collection.
        ''' </summary>
        Public Overridable Function GetConnectionPoints(status As Piping.Elements.ConnectionPoint.Status,
                                                        pairing As Piping.Elements.ConnectionPoint.Pairing) _
                                                        As IEnumerable(Of Piping.Elements.ConnectionPoint) _
            Implements IPipeConnectable.GetConnectionPoints
            Return PipeLinks.GetPoints(status, pairing, -Floor.Elevation)
        End Function

        Public Overridable Function GetIncomingPipes() As IEnumerable(Of Piping.Elements.ConnectionPipe) _
            Implements IPipeConnectable.GetIncomingPipes
            Dim cnpis As New ExtendedList(Of Piping.Elements.ConnectionPipe)
            If PipeRoute IsNot Nothing Then
                ' At most one pipe is returned: the first return pipe of this element's route that
                ' ends here. Empty when there is no route.
                For Each cnpi In PipeRoute.GetPipes(PipeRunningFluid.Return)
                    If cnpi.ToElement Is Me Then cnpis.Add(cnpi) : Exit For
                Next
            End If
            Return cnpis
        End Function

        ''' <summary>
        ''' Mirrors GetIncomingPipes for the supply side. It returns at most the first supply pipe
        ''' of the route that starts at this element.
        ''' </summary>
        Public Overridable Function GetOutgoingPipes() As IEnumerable(Of Piping.Elements.ConnectionPipe) _
            Implements IPipeConnectable.GetOutgoingPipes
            Dim cnpis As New ExtendedList(Of Piping.Elements.ConnectionPipe)
            If PipeRoute IsNot Nothing Then
                For Each cnpi In PipeRoute.GetPipes(PipeRunningFluid.Supply)
                    If cnpi.FromElement Is Me Then cnpis.Add(cnpi) : Exit For
                Next
            End If
            Return cnpis
        End Function

        ''' <summary>
        ''' A Nothing exclusion list is treated as empty. Since each side yields at most one pipe,
        ''' the result holds up to two pipes: incoming first, then outgoing.
        ''' </summary>
        Public Function GetConnectedPipes(Optional excludedPipes As IEnumerable(Of Piping.Elements.ConnectionPipe) = Nothing) _
            As IEnumerable(Of Piping.Elements.ConnectionPipe) _
            Implements IPipeConnectable.GetConnectedPipes
            Dim cnpis As New ExtendedList(Of Piping.Elements.ConnectionPipe)
            If excludedPipes Is Nothing Then excludedPipes = New List(Of Piping.Elements.ConnectionPipe)
            For Each cnpi In GetIncomingPipes()
                If Not excludedPipes.Contains(cnpi) Then cnpis.Add(cnpi)
            Next
            For Each cnpi In GetOutgoingPipes()
                If Not excludedPipes.Contains(cnpi) Then cnpis.Add(cnpi)
            Next
            Return cnpis
        End Function

        ''' <summary>
        ''' Holds at most one route, because a generator starts at most one route through PipeRoute.
        ''' </summary>
        Public Overridable Function GetDistinctPipeRoutes() As IEnumerable(Of Piping.Elements.PipeRoute) _
            Implements IPipeConnectable.GetDistinctPipeRoutes
            Dim prs As New ExtendedList(Of Piping.Elements.PipeRoute)
            If PipeRoute IsNot Nothing Then prs.Add(PipeRoute)
            Return prs
        End Function


        ''' <summary>
        ''' Always reports a normal node, whatever fluid is asked for.
        ''' </summary>
        Public Function GetHydronicNodeType(Optional fluid As PipeRunningFluid = PipeRunningFluid.Undefined) _
            As HydronicNodeTypes Implements IPipeConnectable.GetHydronicNodeType
            Return HydronicNodeTypes.Normal
        End Function

        Public ReadOnly Property PipeDmin As Double Implements IPipeConnectable.PipeDmin
            Get
                Return Project.PipeSettings.DminGen
            End Get
        End Property

        Public Function GetPointTooltip(point As Piping.Elements.ConnectionPoint) As String Implements IPipeConnectable.GetPointTooltip
            Return $"{Name}.{point.Port.Name}"
        End Function


        ''' <summary>
        ''' Reading this renames the accessory chain's final port and recolours it with the
        ''' return-water colour. Every read therefore changes that port, and Project must be set.
        ''' </summary>
        Public ReadOnly Property ConnectionPortInlet As ConnectionPort
            Get
                Dim inlet = _InletAccessories.FinalPort
                If inlet Is Nothing Then Return Nothing
                inlet.Name = "InletPort"
                inlet.VectorColor = Project.PipeSettings.HeatingWaterReturnFluidColor
                Return inlet
            End Get
        End Property

        ''' <summary>
        ''' Like the inlet, each read renames the final outlet port and recolours it, here with the
        ''' supply-water colour.
        ''' </summary>
        Public ReadOnly Property ConnectionPortOutlet As ConnectionPort
            Get
                Dim Outlet = _OutletAccessories.FinalPort
                If Outlet Is Nothing Then Return Nothing
                Outlet.Name = "OutletPort"
                Outlet.VectorColor = Project.PipeSettings.HeatingWaterSupplyFluidColor
                Return Outlet
            End Get
        End Property

        ''' <summary>
        ''' Asks the floor's building for the pipes it links to this element on this floor, and
        ''' copies them into a new list on each read.
        ''' </summary>
        Public ReadOnly Property ConnectedPipes As ExtendedList(Of ConnectionPipe)
            Get
                Return Floor.Building.GetPipes(Floor, , , Me).Cast(Of ConnectionPipe).ToList.ToExtendedList
            End Get
        End Property

        Public Property Point As Point
            Get
                Return _Point
            End Get
            Set(Value As Point)
                _Point = Value
            End Set
        End Property

        Public ReadOnly Property ElementBoundingBox As VelmeMex.Geometry.Box
            Get
                Return _ElementBoundingBox
            End Get
        End Property

        Public Property Elevation As Double
            Get
                Return _Elevation.Value
            End Get
            Set(Value As Double)
                _Elevation.Value = Value
            End Set
        End Property

        Public Property Angle As Double
            Get
                Return _Angle.Value
            End Get
            Set(Value As Double)
                _Angle.Value = Value
            End Set
        End Property

        ''' <summary>
        ''' Builds a transform that turns the east unit vector onto the direction of the negated
        ''' angle and moves it to the insertion point. When LimitOn2D is False, the Z value adds
        ''' elevation and floor elevation. For example, point Z 0, elevation 0.5 and floor 3 give Z
        ''' 3.5.
        ''' </summary>
        Public ReadOnly Property ElementMatrix(Optional LimitOn2D As Boolean = False) As VectorDraw.Geometry.Matrix
            Get
                Dim P1 As New Point(Point)
                If Not LimitOn2D Then P1.Z += (Elevation + Floor.Elevation)
                Dim l1 As New Line(P1, P1.Polar(Geometry.Angle.DToR(-Angle), 1))
                Dim v_Horizontal_East = New VectorDraw.Geometry.Vector(New gPoint(0, 0, 0), New gPoint(1, 0, 0))
                Return MatrixUtil.GetTransformationMatrixFromRotation(v_Horizontal_East, l1.ToVdVector, P1.TogPoint)
            End Get
        End Property

#End Region 'Graphic attributes

#Region "Graphics"

        ''' <summary>
        ''' Drawing is handed to a new sketcher on each call. The sketch type selects the 2D
        ''' representation.
        ''' </summary>
        Public Overrides Function GetSketch(Document As vdDocument, selected As Boolean,
                                            sketchType As Sketcher2D.SketchType, Optional forFloor As Floor = Nothing) _
            As Sketch
            Return New Sketches.HeatGeneratorSketcher(Document).GetSketch2D(Document, Me, selected, sketchType)
        End Function

        Public Overrides Function GetSketch3D(Document As vdDocument, selected As Boolean) As Sketch
            Dim gs As New Sketches.HeatGeneratorSketcher(Document)
            Return gs.GetSketch3D(Document, Me, selected)
        End Function

        Public Overrides ReadOnly Property Domain As Domains
            Get
                Return Domains.HeatSystem
            End Get
        End Property

        ''' <summary>
        ''' The centre grip is always returned. The legend grip is added only while the legend is
        ''' visible, so it cannot be dragged when hidden.
        ''' </summary>
        Public Overrides ReadOnly Property Grips As List(Of aPoint)
            Get
                Dim pts As New List(Of aPoint)
                pts.Add(New aPoint(Point, Me, aPoint.PointType.SymbolCenterPoint))
                If IsLegendVisible Then pts.Add(New aPoint(LegendPoint, Me, aPoint.PointType.Legend))
                Return pts
            End Get
        End Property

        ''' <summary>
        ''' Both points are moved in place by the same vector, so the legend keeps its offset from
        ''' the element.
        ''' </summary>
        Public Overrides Sub Displace(DisplacementVector As Line)
            Point.Displace(DisplacementVector)
            LegendPoint.Displace(DisplacementVector)
        End Sub

        ''' <summary>
        ''' Both boxes are tested with zero tolerance. The legend box counts only while the legend
        ''' is visible.
        ''' </summary>
        Public Overrides Function IsPointInside(p As Point, Optional threshold As Double = 0.05) As Boolean
            Return ElementBoundingBox.IsPointInside(p, 0.0) OrElse
                   (IsLegendVisible AndAlso LegendBoundingBox.IsPointInside(p, 0.0))
        End Function

        Public Overrides Function IsInsideSelectionWindow(window As VelmeMex.Geometry.Box) As Boolean
            Return _ElementBoundingBox.IsInside(window) OrElse
                   (IsLegendVisible AndAlso _LegendBoundingBox.IsInside(window))
        End Function

        ''' <summary>
        ''' No overlap geometry is reported for heat generators.
        ''' </summary>
        Public Overrides Function Overlaps(other As Element) As Geometry.Polyline
            Return Nothing
        End Function

        ''' <summary>
        ''' Rebuilds both links from scratch on every call. Each link joins a model port, its
        ''' accessory chain and the first pipe found on that side. The outlet link is paired with
        ''' the inlet link only when CanBePairedWith allows it, and the link geometry is then
        ''' refreshed.
        ''' </summary>
        Public Overrides Sub UpdateGeometry(Optional Args As Object = Nothing)
            _PipeLinks.Clear()
            Dim pwp = New PipeLink(Me, ConnectionPortInletOnModel, InletAccessories, GetIncomingPipes.FirstOrDefault)
            Dim psp = New PipeLink(Me, ConnectionPortOutletOnModel, OutletAccessories, GetOutgoingPipes.FirstOrDefault)
            ' The inlet takes the heating water return and the outlet gives the supply, whatever medium
            ' the model names its ports with (Water/Gas, Water/Steam), so the two pair up.
            pwp.PortOnElement.PipeFluid = PipeRunningFluid.HeatingWaterReturn : psp.PortOnElement.PipeFluid = PipeRunningFluid.HeatingWaterSupply
            ' Both are heat generator ports, whatever kind the model gives them, so pipes join them to
            ' the ports a heat generator may connect to (a manifold's primary ports, a buffer tank).
            pwp.PortOnElement.ConnectionType = ConnectionPort.ConnectionTypes.HeatGenerator : psp.PortOnElement.ConnectionType = ConnectionPort.ConnectionTypes.HeatGenerator
            If pwp.CanBePairedWith(psp) Then psp.Pair = pwp
            _PipeLinks.Add(pwp)
            _PipeLinks.Add(psp)
            _PipeLinks.UpdateGeometry()
        End Sub

        ''' <summary>
        ''' The legend outline is chosen whenever the mouse-down point falls inside the legend box,
        ''' whether or not the legend is visible. Otherwise the element outline is used.
        ''' </summary>
        Public Overrides Function GetOutline(Document As vdDocument, color As Color,
                                             mouseDownPoint As aPoint) As List(Of vdFigure)
            Dim Figures As New List(Of vdFigure)
            If LegendBoundingBox.IsPointInside(mouseDownPoint, 0.0) Then
                Figures.Add(LegendBoundingBox.ToPolyline.ToVdPolyline(Document, color))
            Else
                Figures.Add(ElementBoundingBox.ToPolyline.ToVdPolyline(Document, color))
            End If
            Return Figures
        End Function

        ''' <summary>
        ''' The element shows in 3D only when its own flag and the project's ViewHeatingBoilers
        ''' setting are both on. The setter changes only the element's own flag.
        ''' </summary>
        Public Overrides Property Visible3D As Boolean
            Get
                Return MyBase.Visible3D AndAlso Project.ViewSettings.ViewHeatingBoilers
            End Get
            Set(Value As Boolean)
                MyBase.Visible3D = Value
            End Set
        End Property


        ''' <summary>
        ''' Names the legend properties that can be edited together across several selected
        ''' generators.
        ''' </summary>
        Public Overrides ReadOnly Property CommonProperties As List(Of String)
            Get
                Return New List(Of String) From {"LegendVisible", "LegendAngle", "LegendTextHeight"}
            End Get
        End Property


#End Region 'Graphics

#Region "Geometry info"

        ''' <summary>
        ''' Overridable default that returns a new point at the origin on each call.
        ''' RiserReturnPoint uses the same default.
        ''' </summary>
        Public Overridable ReadOnly Property RiserSupplyPoint As Point
            Get
                Return New Point(0, 0, 0, -1, -1)
            End Get
        End Property

        Public Overridable ReadOnly Property RiserReturnPoint As Point
            Get
                Return New Point(0, 0, 0, -1, -1)
            End Get
        End Property

        ''' <summary>
        ''' Placeholder attribute table. Derived generators can override it along with
        ''' RiserBlockDWG.
        ''' </summary>
        Public Overridable ReadOnly Property RiserAttributes As String(,)
            Get
                Return {{"!!!!"}}
            End Get
        End Property

        Public Overridable ReadOnly Property RiserBlockDWG As String
            Get
                Return ""
            End Get
        End Property


#End Region 'Geometry info

#Region "Quantity estimation"

        ''' <summary>
        ''' Adds one item per accessory that has both a table and a model, labelled with the element
        ''' name and the accessory list's port name, with its image looked up under the Accessories
        ''' folder. The generator's own model is added last. ProductModel and its Table must both be
        ''' set, or that final step fails. Each item has a quantity of 1.
        ''' </summary>
        Public Overridable Function GetQuantityEstimationItems() As List(Of Item) _
            Implements ICountable.GetQuantityEstimationItems
            Dim li As New List(Of Item)
            Dim mgr As New Cache(Cache.CachingModes.LookForImagesOnly)
            For Each Al In ListsWithAccessories
                For Each AR In Al
                    If AR.Table IsNot Nothing AndAlso AR.Model IsNot Nothing Then li.Add(New Item(
                            AR.Model, mgr.GetCachedImage($"Accessories\{AR.Table.Image}"), $"{Name} - {Al.ElementPort.Name}",
                            AR.Table.Name, AR.Model.ToString, 1, -1, 0, AR.Model.CatalogueNo
                        ))
                Next
            Next
            li.Add(New Item(ProductModel, mgr.GetCachedImage(ProductModel.Table.Image), Name, ProductModel.Table.Name,
                            ProductModel.Name, 1, -1, 0, ProductModel.CatalogueNo))
            Return li
        End Function

#End Region

#Region "Convert"

#End Region

    End Class
End Namespace
