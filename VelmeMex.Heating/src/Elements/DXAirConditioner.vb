' Abstract base for a placed air-conditioner element that links one product model, chosen from a
' model table, to a room, a floor and a heating project. SizeModel reads the room's heating and
' cooling loads, scales them by the element's two percentages, and picks the first model in the
' current table that exceeds both. Capacity, catalogue, dimension and legend texts are all derived
' on each read from whichever model is current, so changing ProductModel or ProductTable updates
' them at once. Pipe queries go through the project's first pipe route whose FromElement is this
' element. UpdateGeometry rebuilds the inlet and outlet links from the two ports each subclass
' must supply.
Imports VelmeMex
Imports VelmeMex.Architectural
Imports VelmeMex.Applications
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Architectural.Sketches
Imports VelmeMex.Applications.MainForms
Imports VelmeMex.Applications.WindowsForms
Imports VelmeMex.Units
Imports VelmeMex.Geometry
Imports VelmeMex.DataTypes
Imports VelmeMex.Data
Imports VelmeMex.Piping
Imports VelmeMex.Piping.Elements
Imports VelmeMex.Piping.Products
Imports VelmeMex.Projects
Imports VelmeMex.Heating.Products
Imports VelmeMex.Math
Imports VelmeMex.QuantityEstimation
Imports VelmeMex.StringFunctions
Imports VelmeMex.Heating.WindowsForms
Imports VelmeMex.TSystem
Imports VelmeMex.TSystem.ComponentModel
Imports VelmeMex.TSystem.ComponentModel.Validations
Imports VelmeMex.WindowsForms
Imports VelmeMex.WindowsForms.Infragistics
Imports VelmeMex.Products
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.vdPrimaries
Imports VectorDraw.Professional.Constants

Namespace Elements
    Public MustInherit Class DXAirConditioner
        Inherits Element
        Implements IPipeConnectableElement, IHasProductReferences, IHasResources, INeedsInitialization, ICountable, IValidatableObject, IHasCategoryHelp

        ''' <summary>
        ''' Held untyped and cast on every read: Project uses CType and Building uses DirectCast, so
        ''' each needs a HeatingProject here.
        ''' </summary>
        Protected _Project As Object

        ''' <summary>
        ''' Reference wrapper for the building; nothing in this class reads or writes it.
        ''' </summary>
        Protected _Building As New ObjectReference

        ''' <summary>
        ''' Room reference read through the Room property; its QN and QnCT loads drive SizeModel and
        ''' Validate.
        ''' </summary>
        Protected _Room As New ObjectReference

        ''' <summary>
        ''' Share of the room's heating load this unit must cover, starting at 100 %; SizeModel
        ''' divides it by 100 before applying it.
        ''' </summary>
        Protected _ROOM_QN_PERCENT As New TDouble(100.0 , "%" , "N1" , 0 , 100 , 1 , "" , "" , True , "Cat_General" , 1 , False , "")

        ''' <summary>
        ''' Share of the room's cooling load this unit must cover, starting at 100 %; it is scaled
        ''' the same way as the heating share.
        ''' </summary>
        Protected _ROOM_QnCT_PERCENT As New TDouble(100.0 , "%" , "N1" , 0 , 100 , 1 , "" , "" , True , "Cat_General" , 1 , False , "")
        ''' <summary>
        ''' Table the current model came from; ProductTable and ProductModel keep this and _Model in
        ''' step.
        ''' </summary>
        Protected _ModelTable As New ObjectReference

        ''' <summary>
        ''' Current product model; its runtime type decides which capacity, catalogue and resource
        ''' branches the properties take.
        ''' </summary>
        Protected _Model As New ObjectReference

        ''' <summary>
        ''' Backing value for ModelSizing, stored as an integer and returned as a Sizing value.
        ''' </summary>
        Protected _ModelSizing As New TInteger(0 , "" , "" , Decimal.MinValue , Decimal.MaxValue , 1 , "" , "" , True , "Cat_Model" , 1, "")

        ''' <summary>
        ''' Insertion point of the symbol; Displace moves it in place and ElementMatrix copies it.
        ''' </summary>
        Protected _Point As New Point

        Protected _Angle As New TDouble(  0 , "°"  , "N1" , 0D , 360D , 1D , ""  , "" , True , "Cat_Layout" , 1 , True,"")
        ''' <summary>
        ''' Height of the unit, added to the floor elevation when ElementMatrix builds a 3D
        ''' placement.
        ''' </summary>
        Protected _Elevation As New TDoubleU(0 , 801 , ""  , "N3" , - 100, 100 , 0.1 , ""  , "" , True , "Cat_Layout" , 1 , True,"")
        ''' <summary>
        ''' Per-element legend switch; IsLegendVisible ignores it unless the project setting is
        ''' neither NoneObject nor ToAllObjects.
        ''' </summary>
        Protected _LegendVisible As New TBoolean(True,True,""  , "" , "Cat_LegendBox" , 3 , "YesNo","")
        Protected _LegendPoint As New Point
        ''' <summary>
        ''' Legend rotation in degrees, turned into radians when GetLegendBoundingBox lays out the
        ''' corners.
        ''' </summary>
        Protected _LegendAngle As New TDouble(  0 , "°"  , "N1" , 0D , 360D , 1D , ""  , "" , True , "Cat_LegendBox" , 1,True,"" )
        ''' <summary>
        ''' Per-element legend text height; when the project shows legends on all objects, the
        ''' project's height replaces it.
        ''' </summary>
        Protected _LegendTextHeight As New TDoubleU(0.1,801,""  , "" , 0.05 ,  1 , 0.01 , ""  , ""     , True,"Cat_LegendBox" , 1 ,False,"")

        ''' <summary>
        ''' Hit-test box for the symbol; this class only reads it, in IsPointInside,
        ''' IsInsideSelectionWindow and GetOutline.
        ''' </summary>
        Protected _ElementBoundingBox As New Box

        ''' <summary>
        ''' Hit-test box for the legend; this class only reads it, while GetLegendBoundingBox
        ''' computes a fresh box from the legend layout.
        ''' </summary>
        Protected _LegendBoundingBox As New Box

        ''' <summary>
        ''' Inlet and outlet links, cleared and rebuilt in the same order on every UpdateGeometry
        ''' call.
        ''' </summary>
        Protected _PipeLinks As New PipeLinkCollection

        ''' <summary>
        ''' Display schemas for the computed read-only properties; their category strings match the
        ''' keys that CategoryHelpTopic maps to help topics.
        ''' </summary>
        Public _FlatNameSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0 , "" , ""    , Decimal.MinValue , Decimal.MaxValue , 1 , "" ,  "" , False , "Cat_General" ,20,False,"")

        Public ReadOnly _RoomQNSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0 , "QN" , "N1" , Decimal.MinValue , Decimal.MaxValue , 1 , "" ,  "" , False , "Cat_General" ,20,False,"")

        ''' <summary>
        ''' Unit code for RoomQN, passed on as given with no conversion done here.
        ''' </summary>
        Public ReadOnly _RoomQNUnit As Integer = 101

        Public ReadOnly _RoomQnCTSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0 , "QnCT" , "N0" , Decimal.MinValue , Decimal.MaxValue , 1 , "" ,  "" , False , "Cat_General" ,20,False,"")

        Public ReadOnly _RoomQnCTUnit As Integer = 101

        Public ReadOnly _QH_textSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "QH", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "", False, "Cat_HeatingPower", 20, False, "")

        Public ReadOnly _QC_textSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "QC", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "", False, "Cat_CoolingPower", 20, False, "")

        Public _ModelBrandNameSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "", False, "Cat_Model", 20, False, "")

        Public _ModelSeriesNameSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "", False, "Cat_Model", 20, False, "")

        Public _ModelDimensionsSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "", False, "Cat_Model", 20, False, "")

        Public ReadOnly _LegendPointSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "", False, "Cat_LegendBox", 20, False, "")

        Public ReadOnly _PointSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "", False, "Cat_Layout", 20, False, "")

        ''' <summary>
        ''' The legend point starts 0.4 length units (in unit code 801, converted to the building's
        ''' length unit) above the symbol point. Model and fFloor must not be Nothing, since
        ''' Model.Table and fFloor.Building are read at once. The point is copied, so later changes
        ''' to the caller's Point do not move the element.
        ''' </summary>
        Public Sub New(ByVal Name As String , ByVal point As Point , ByVal angle As Double , ByVal elevation As Double , ByVal Model As Model , ByVal fFloor As Floor , ByVal room As Room , ByVal Project As HeatingProject )
            MyBase.New()
            Me.Name = Name
            Me.Point = New Point(point)
            Me.Angle = angle
            Me.Elevation = elevation
            Dim dx As Double = UnitConverter.Convert(0.4 , 801 , fFloor.Building.LengthUnit)
            Me.LegendPoint = point.PolarUp(dx)
            Me.Room = room
            Me.Floor = fFloor
            Me._Project = Project
            ' The table is set straight from the model rather than through ProductTable, whose
            ' setter would swap the model for the table's first one.
            Me._ModelTable.Obj = Model.Table
            Me._Model.Obj = Model
        End Sub

        ''' <summary>
        ''' Leaves project, room and model unset; any property that reads Project, Building or
        ''' ProductTable fails until they are assigned.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub Initialize() Implements INeedsInitialization.Initialize
        End Sub

        ''' <summary>
        ''' Gives "-" when there is no room or the room's architectural room has no flat; with a
        ''' room set, ArchRoom itself must not be Nothing.
        ''' </summary>
        Public ReadOnly Property FlatName As String
            Get
                Return If (Me.Room IsNot Nothing AndAlso Me.Room.ArchRoom.Flat IsNot Nothing, Me.Room.ArchRoom.Flat.Name, "-")
            End Get
        End Property

        Public Property Room As Room
            Get
                Return CType(Me._Room.Obj , Room)
            End Get

            Set(ByVal Value As Room)
                Me._Room.Obj = Value
            End Set
        End Property

        ''' <summary>
        ''' Null-conditional only on Room: with no room the result is "-", but a set room must have
        ''' a non-null ArchRoom.
        ''' </summary>
        Public ReadOnly Property RoomName As String
            Get
                Return If(Me.Room?.ArchRoom.Name, "-")
            End Get
        End Property


        ''' <summary>
        ''' Room heating load, or 0 with no room, so SizeModel's heating threshold becomes 0 and any
        ''' model with positive QH passes it.
        ''' </summary>
        Public ReadOnly Property RoomQN As Double
            Get
                Return If(Me.Room Is Nothing , 0 , Me.Room.QN)
            End Get
        End Property

        ''' <summary>
        ''' Room cooling load, or 0 with no room, treated the same way as RoomQN.
        ''' </summary>
        Public ReadOnly Property RoomQnCT As Double
            Get
                Return If(Me.Room Is Nothing , 0 , Me.Room.QnCT)
            End Get
        End Property

        Public Property ROOM_QN_PERCENT As Double
            Get
                Return Me._ROOM_QN_PERCENT.Value
            End Get

            Set(ByVal Value As Double)
                ' The value is stored before the route or the model is updated, so both see the
                ' new share.
                Me._ROOM_QN_PERCENT.Value = Value
                
                ' With a pipe route attached, only a loop-reversed-return route is recalculated; a
                ' radial route gets no action, and the model is not resized in either case.
                If Me.PipeRoute IsNot Nothing Then
                    Select Case Me.PipeRoute.RouteType
                        Case PipeRoute.RouteTypes.Radial
                        Case PipeRoute.RouteTypes.LoopReversedReturn
                            Me.PipeRoute.Calculate()
                    End Select
                Else
                    ' Without a route the model is resized at once, which does nothing if
                    ' ModelSizing is ByUser.
                    Me.SizeModel()
                End If
            End Set
        End Property

        ''' <summary>
        ''' Setting this share only stores it; nothing is resized, and SizeModel uses the new value
        ''' on its next run.
        ''' </summary>
        Public Property ROOM_QnCT_PERCENT As Double
            Get
                Return Me._ROOM_QnCT_PERCENT.Value
            End Get

            Set(ByVal Value As Double)
                Me._ROOM_QnCT_PERCENT.Value = Value
            End Set
        End Property

        Public Property Project As HeatingProject
            Get
                Return CType(Me._Project , HeatingProject)
            End Get
            Set(ByVal Value As HeatingProject)
                Me._Project = Value
            End Set
        End Property

        ''' <summary>
        ''' Needs the project to be set; with no project the DirectCast yields Nothing and reading
        ''' Building fails.
        ''' </summary>
        Public ReadOnly Property Building As Building
            Get
                Return DirectCast(Me._Project, HeatingProject).Building
            End Get
        End Property

        Public Overrides Function ToString() As String
            Return Me.Name
        End Function

        ''' <summary>
        ''' Two-line text of element name and model name; ModelName gives "!!!" when no model is
        ''' set.
        ''' </summary>
        Public Overridable ReadOnly Property TextInfo As String
            Get
                Return $"{Name}{vbCrLf}{ModelName}"
            End Get
        End Property
        ''' <summary>
        ''' Searched anew on every read: the first route in the project whose FromElement is this
        ''' element, or Nothing. Many members call it more than once per use.
        ''' </summary>
        Public ReadOnly Property PipeRoute As PipeRoute
            Get
                Return Me.Project.PipeRoutes.Where(function (pr as PipeRoute) pr.FromElement Is Me ).FirstOrDefault
            End Get
        End Property
        ''' <summary>
        ''' Picks the capacity by the model's runtime type: outdoor, indoor or split model; any
        ''' other model, or none, gives 0. SizeModel and Validate multiply it by 1000 before
        ''' comparing it with room loads.
        ''' </summary>
        Public ReadOnly Property QH As Double
            Get
                Select Case True
                    Case TypeOf Me.ProductModel Is DXAirConditionerOutDoorUnitModel
                        Dim mdl As DXAirConditionerOutDoorUnitModel = CType(Me.ProductModel, DXAirConditionerOutDoorUnitModel)
                        Return CDbl(mdl?.QH)
                    Case TypeOf Me.ProductModel Is DXAirConditionerInDoorUnitModel
                        Dim mdl As DXAirConditionerInDoorUnitModel = CType(Me.ProductModel, DXAirConditionerInDoorUnitModel)
                        Return CDbl(mdl?.QH)
                    Case TypeOf Me.ProductModel Is DXAirConditionerSplitSystemModel
                        Dim mdl As DXAirConditionerSplitSystemModel = CType(Me.ProductModel, DXAirConditionerSplitSystemModel)
                        Return CDbl(mdl?.QH)
                    Case Else
                        Return 0
                End Select
            End Get
        End Property

        Public ReadOnly Property QH_text As String
            Get
                ' A capacity of zero or less shows as "-", which LegendContents checks to leave
                ' the Qh lines out.
                If Me.QH <= 0 Then Return "-"
                ' Under any power unit other than code 1903, the value is converted to that code,
                ' multiplied by 1000 and appended as a whole-number Btu/h figure after the value
                ' in the project unit.
                If Project.Units.Unit_KiloPower <> 1903 Then
                    Dim mBTUh As Double = UnitConverter.Convert(Me.QH, Project.Units.Unit_KiloPower, 1903)
                    Return $"{Me.QH:N2} {UnitkW} ({mBTUh*1000:N0} Btu/h)"
                Else
                    Return $"{Me.QH:N2} {UnitkW}"
                End If

            End Get
        End Property


        ''' <summary>
        ''' Same type dispatch as QH, returning the model's cooling capacity or 0.
        ''' </summary>
        Public ReadOnly Property QC As Double
            Get
                Select Case True
                    Case TypeOf Me.ProductModel Is DXAirConditionerOutDoorUnitModel
                        Dim mdl As DXAirConditionerOutDoorUnitModel = CType(Me.ProductModel, DXAirConditionerOutDoorUnitModel)
                        Return CDbl(mdl?.QC)
                    Case TypeOf Me.ProductModel Is DXAirConditionerInDoorUnitModel
                        Dim mdl As DXAirConditionerInDoorUnitModel = CType(Me.ProductModel, DXAirConditionerInDoorUnitModel)
                        Return CDbl(mdl?.QC)
                    Case TypeOf Me.ProductModel Is DXAirConditionerSplitSystemModel
                        Dim mdl As DXAirConditionerSplitSystemModel = CType(Me.ProductModel, DXAirConditionerSplitSystemModel)
                        Return CDbl(mdl?.QC)
                    Case Else
                        Return 0
                End Select
            End Get
        End Property

        ''' <summary>
        ''' Same layout as QH_text: "-" at zero or below, otherwise two decimals in the project
        ''' unit, plus the Btu/h figure unless the unit code is 1903.
        ''' </summary>
        Public ReadOnly Property QC_text As String
            Get
                If Me.QC <= 0 Then Return "-"
                If Project.Units.Unit_KiloPower <> 1903 Then
                    Dim mBTUh As Double = UnitConverter.Convert(Me.QC, Project.Units.Unit_KiloPower, 1903)
                    Return $"{Me.QC:N2} {UnitkW} ({mBTUh*1000:N0} Btu/h)"
                Else
                    Return $"{Me.QC:N2} {UnitkW}"
                End If

            End Get
        End Property

        ''' <summary>
        ''' Label for the project's kilo-power unit, used in both capacity texts.
        ''' </summary>
        Public ReadOnly Property UnitkW As String
            Get
                Return UnitConverter.GetUnitDescription(Project.Units.Unit_KiloPower, False)
            End Get
        End Property

        Public ReadOnly Property UnitDim As String
            Get
                Return UnitConverter.GetUnitDescription(Project.Units.Unit_Dimensions, False)
            End Get
        End Property

        ''' <summary>
        ''' Split-system models, and indoor-unit models here and outdoor-unit models in
        ''' OutdoorUnitCatalogueNo, carry catalogue numbers. Any other model type, or no model,
        ''' gives "!!!", and a null number gives "-".
        ''' </summary>
        Public ReadOnly Property IndoorUnitCatalogueNo As String
            Get
                Select Case True
                    Case TypeOf Me.ProductModel Is DXAirConditionerSplitSystemModel
                        Dim mdl As DXAirConditionerSplitSystemModel = CType(Me.ProductModel, DXAirConditionerSplitSystemModel)
                        Return If(mdl?.IU_Catalogue_No, "-")
                    Case TypeOf Me.ProductModel Is DXAirConditionerInDoorUnitModel
                        Return If(CType(Me.ProductModel, DXAirConditionerInDoorUnitModel).IU_Catalogue_No, "-")
                    Case Else
                        Return "!!!"
                End Select
            End Get
        End Property

        ''' <summary>
        ''' Split models give the outdoor-unit number and outdoor-unit models their own; any other
        ''' model type, or no model, gives "!!!" and a null number gives "-".
        ''' </summary>
        Public ReadOnly Property OutdoorUnitCatalogueNo As String
            Get
                Select Case True
                    Case TypeOf Me.ProductModel Is DXAirConditionerSplitSystemModel
                        Dim mdl As DXAirConditionerSplitSystemModel = CType(Me.ProductModel, DXAirConditionerSplitSystemModel)
                        Return If(mdl?.OU_Catalogue_No, "-")
                    Case TypeOf Me.ProductModel Is DXAirConditionerOutDoorUnitModel
                        Return If(CType(Me.ProductModel, DXAirConditionerOutDoorUnitModel).OU_Catalogue_No, "-")
                    Case Else
                        Return "!!!"
                End Select
            End Get
        End Property

        ''' <summary>
        ''' Indoor-unit size text, only for split models; all others give "!!!". Dimension unit code
        ''' 2001 prints whole numbers with "mm", any other code two decimals with "in".
        ''' </summary>
        Public ReadOnly Property ModelInnerDimensions As String
            Get
                Select Case True
                    Case TypeOf Me.ProductModel Is DXAirConditionerSplitSystemModel
                        Dim mdl As DXAirConditionerSplitSystemModel = CType(Me.ProductModel, DXAirConditionerSplitSystemModel)
                        If Project.Units.Unit_Dimensions = 2001 Then
                            Return $"{mdl.IU_Length:N0}x{mdl.IU_Height:N0}x{mdl.IU_Depth:N0} mm"
                        Else
                            Return $"{mdl.IU_Length:N2}x{mdl.IU_Height:N2}x{mdl.IU_Depth:N2} in"
                        End If
                    Case Else
                        Return "!!!"
                End Select
            End Get
        End Property

        ''' <summary>
        ''' Resource name chosen by model type; any other type, or no model, gives a literal text in
        ''' place of a resource name.
        ''' </summary>
        Public ReadOnly Property ResourceFile As String Implements IHasResources.ResourceFile
            Get
                Select Case True
                    Case TypeOf Me.ProductModel Is DXAirConditionerInDoorUnitModel
                        Return "Heating.Elements.DXAirConditionerInDoorUnit"
                    Case TypeOf Me.ProductModel Is DXAirConditionerOutDoorUnitModel
                        Return "Heating.Elements.DXAirConditionerOutDoorUnit"
                    Case TypeOf Me.ProductModel Is DXAirConditionerSplitSystemModel
                        Return "Heating.Elements.DXAirConditionerSplitSystem"
                    Case Else
                        Return "ResourceFile not defined !!!"
                End Select
            End Get
        End Property

        Public ReadOnly Property ModelName As String
            Get
                Return If(Me.ProductModel?.Name, "!!!")
            End Get
        End Property

        ''' <summary>
        ''' Needs ProductTable set; with no table this property fails rather than giving "-".
        ''' </summary>
        Public ReadOnly Property ModelBrandName As String
            Get
                Return Me.ProductTable.ManufacturerName
            End Get
        End Property

        Public ReadOnly Property ModelSeriesName As String
            Get
                Return Me.ProductTable.CategoryName
            End Get
        End Property


        ''' <summary>
        ''' Route name and pipe model name, or a fixed notice when there is no route or the route
        ''' has no model.
        ''' </summary>
        Public ReadOnly Property CONNECTION_PIPE As String
            Get
                If Me.PipeRoute IsNot Nothing AndAlso Me.PipeRoute.Model IsNot Nothing Then
                    Return $"{Me.PipeRoute.Name} {Me.PipeRoute.Model.Name}"
                Else
                    Return "Not connected yet !!"
                End If
            End Get
        End Property

        ''' <summary>
        ''' Uses the element's own Length, Height and Depth, whose units are printed as given by the
        ''' same 2001 test as ModelInnerDimensions.
        ''' </summary>
        Public ReadOnly Property ModelDimensions As String
            Get
                If Project.Units.Unit_Dimensions = 2001 Then
                    Return $"{Me.Length:N0}x{Me.Height:N0}x{Me.Depth:N0} mm"
                Else
                    Return $"{Me.Length:N2}x{Me.Height:N2}x{Me.Depth:N2} in"
                End If
            End Get
        End Property

        ''' <summary>
        ''' Chosen by the element's own subclass rather than the model's type: split systems report
        ''' outdoor-unit sizes, indoor units indoor sizes. The model must match the subclass, or the
        ''' CType conversion throws.
        ''' </summary>
        Protected ReadOnly Property Length As Double
            Get
                Select Case True
                    Case TypeOf Me Is DXAirConditionerSplitSystem
                        Dim mdl As DXAirConditionerSplitSystemModel = CType(Me.ProductModel, DXAirConditionerSplitSystemModel)
                        Return CDbl(mdl?.OU_Length)
                    Case TypeOf Me Is DXAirConditionerOutDoorUnit
                        Dim mdl As DXAirConditionerOutDoorUnitModel = CType(Me.ProductModel, DXAirConditionerOutDoorUnitModel)
                        Return CDbl(mdl?.OU_Length)
                    Case TypeOf Me Is DXAirConditionerInDoorUnit
                        Dim mdl As DXAirConditionerInDoorUnitModel = CType(Me.ProductModel, DXAirConditionerInDoorUnitModel)
                        Return CDbl(mdl?.IU_Length)
                    Case Else
                        Return 0
                End Select
            End Get
        End Property

        ''' <summary>
        ''' Same dispatch as Length but public, and reading the depth fields.
        ''' </summary>
        Public ReadOnly Property Depth As Double
            Get
                Select Case True
                    Case TypeOf Me Is DXAirConditionerSplitSystem
                        Dim mdl As DXAirConditionerSplitSystemModel = CType(Me.ProductModel, DXAirConditionerSplitSystemModel)
                        Return CDbl(mdl?.OU_Depth)
                    Case TypeOf Me Is DXAirConditionerOutDoorUnit
                        Dim mdl As DXAirConditionerOutDoorUnitModel = CType(Me.ProductModel, DXAirConditionerOutDoorUnitModel)
                        Return CDbl(mdl?.OU_Depth)
                    Case TypeOf Me Is DXAirConditionerInDoorUnit
                        Dim mdl As DXAirConditionerInDoorUnitModel = CType(Me.ProductModel, DXAirConditionerInDoorUnitModel)
                        Return CDbl(mdl?.IU_Depth)
                    Case Else
                        Return 0
                End Select
            End Get
        End Property


        ''' <summary>
        ''' Same dispatch as Length, reading the height fields.
        ''' </summary>
        Protected ReadOnly Property Height As Double
            Get
                Select Case True
                    Case TypeOf Me Is DXAirConditionerSplitSystem
                        Dim mdl As DXAirConditionerSplitSystemModel = CType(Me.ProductModel, DXAirConditionerSplitSystemModel)
                        Return CDbl(mdl?.OU_Height)
                    Case TypeOf Me Is DXAirConditionerOutDoorUnit
                        Dim mdl As DXAirConditionerOutDoorUnitModel = CType(Me.ProductModel, DXAirConditionerOutDoorUnitModel)
                        Return CDbl(mdl?.OU_Height)
                    Case TypeOf Me Is DXAirConditionerInDoorUnit
                        Dim mdl As DXAirConditionerInDoorUnitModel = CType(Me.ProductModel, DXAirConditionerInDoorUnitModel)
                        Return CDbl(mdl?.IU_Height)
                    Case Else
                        Return 0
                End Select
            End Get
        End Property


        ''' <summary>
        ''' The Depth value and the building's length unit are passed to ConvertDimensionsToLength,
        ''' giving a length in the drawing's unit.
        ''' </summary>
        Public ReadOnly Property DepthU As Double
            Get
                Return ConvertDimensionsToLength(Depth, Building.LengthUnit)
            End Get
        End Property

        Public ReadOnly Property LengthU As Double
            Get
                Return ConvertDimensionsToLength(Length, Building.LengthUnit)
            End Get
        End Property

        Public ReadOnly Property HeightU As Double
            Get
                Return ConvertDimensionsToLength(Height, Building.LengthUnit)
            End Get
        End Property


        ''' <summary>
        ''' Setting a value other than ByUser reruns SizeModel at once against the current table and
        ''' room loads.
        ''' </summary>
        Public Property ModelSizing As Sizing
            Get
                Return Me._ModelSizing.Value
            End Get
            Set(ByVal Value As Sizing)
                Me._ModelSizing.Value = Value
                Me.SizeModel()
            End Set
        End Property

        ''' <summary>
        ''' Setting a table replaces the model with the table's first model, or with Nothing if the
        ''' table is Nothing or empty, so set the table before choosing a model, never after.
        ''' </summary>
        Public Property ProductTable As ModelTable
            Get
                Return CType(Me._ModelTable.Obj , ModelTable)
            End Get
            Set(ByVal Value As ModelTable)
                Me._ModelTable.Obj = Value
                If Value Is Nothing OrElse Value.Models.Count = 0 Then
                    Me._Model.Obj = Nothing
                Else
                    Me._Model.Obj = Value.Models(0)
                End If
            End Set
        End Property

        ''' <summary>
        ''' Setting a model from another table also switches the table to that model's table, so the
        ''' two references stay consistent; setting Nothing leaves the table unchanged.
        ''' </summary>
        Public Property ProductModel As Model
            Get
                Return CType(Me._Model.Obj , Model)
            End Get
            Set(ByVal Value As Model)
                Me._Model.Obj = Value
                If Value IsNot Nothing AndAlso Value.Table IsNot Me._ModelTable.Obj Then Me._ModelTable.Obj = Value.Table
            End Set
        End Property

        ''' <summary>
        ''' Finds and Assigns the proper Model for the element
        ''' </summary>
        Public Sub SizeModel()

            ' A user-chosen model is never replaced, even when room loads or shares change.
            If Me.ModelSizing = Sizing.ByUser Then Exit Sub

            ' Example: a 50 % share of a 4000 room load gives QHmin 2000; a model with QH 2.5 is
            ' scaled to 2500 and passes, one with QH 2.0 gives exactly 2000 and fails, since the
            ' test is strict.
            Dim QHmin As Double = Me.ROOM_QN_PERCENT / 100 * Me.RoomQN
            Dim QCmin As Double = Me.ROOM_QnCT_PERCENT / 100 * Me.RoomQnCT
            ' The branch follows the current model's type, so the new model comes from the same
            ' table as the old one; with no model nothing is chosen.
            Select Case True
                Case TypeOf Me.ProductModel Is DXAirConditionerSplitSystemModel
                    Dim model As DXAirConditionerSplitSystemModel = Me.GetSufficientSplitModel(QHmin, QCmin)
                    ' A Nothing result, from an empty table, leaves the current model in place.
                    If model IsNot Nothing Then Me.ProductModel = model

                Case TypeOf Me.ProductModel Is DXAirConditionerOutDoorUnitModel
                    Dim model As DXAirConditionerOutDoorUnitModel = Me.GetSufficientOutDoorModel(QHmin, QCmin)
                    If model IsNot Nothing Then Me.ProductModel = model

                Case TypeOf Me.ProductModel Is DXAirConditionerInDoorUnitModel
                    Dim model As DXAirConditionerInDoorUnitModel = Me.GetSufficientInDoorModel(QHmin, QCmin)
                    If model IsNot Nothing Then Me.ProductModel = model
                Case Else
                    Exit Sub
            End Select
        End Sub

        ''' <summary>
        ''' Takes the first model in table order whose scaled heating and cooling capacities both
        ''' exceed the thresholds; if none does, the table's last item is used. Every item in the
        ''' table must be a split model, or the loop's conversion throws, and ProductTable must be
        ''' set.
        ''' </summary>
        Private Function GetSufficientSplitModel(QHmin As Double, QCmin As Double) As DXAirConditionerSplitSystemModel
            If Me.ProductTable.Models.Count = 0 Then
                Return Nothing
            Else

                ' The walk goes in table order with no sorting here, so the smallest sufficient
                ' model is found only if the table is ordered by capacity.
                For Each model As DXAirConditionerSplitSystemModel In Me.ProductTable.Models
                    If model.QH * 1000 > QHmin AndAlso model.QC * 1000 > QCmin Then
                        Return (model)
                    End If
                Next
                Return CType(Me.ProductTable.Models.LastItem , DXAirConditionerSplitSystemModel)
            End If

        End Function

        ''' <summary>
        ''' Same search as GetSufficientSplitModel for outdoor-unit tables, falling back to the last
        ''' item when no model is large enough.
        ''' </summary>
        Private Function GetSufficientOutDoorModel(QHmin As Double, QCmin As Double) As DXAirConditionerOutDoorUnitModel
            If Me.ProductTable.Models.Count = 0 Then
                Return Nothing
            Else

                For Each model As DXAirConditionerOutDoorUnitModel In Me.ProductTable.Models
                    If model.QH * 1000 > QHmin AndAlso model.QC * 1000 > QCmin Then
                        Return (model)
                    End If
                Next
                Return CType(Me.ProductTable.Models.LastItem , DXAirConditionerOutDoorUnitModel)
            End If

        End Function

        ''' <summary>
        ''' Same search for indoor-unit tables; both capacities must exceed their thresholds, even
        ''' when the room has only one kind of load.
        ''' </summary>
        Private Function GetSufficientInDoorModel(QHmin As Double, QCmin As Double) As DXAirConditionerInDoorUnitModel
            If Me.ProductTable.Models.Count = 0 Then
                Return Nothing
            Else

                For Each model As DXAirConditionerInDoorUnitModel In Me.ProductTable.Models
                    If model.QH * 1000 > QHmin AndAlso model.QC * 1000 > QCmin Then
                        Return (model)
                    End If
                Next
                Return CType(Me.ProductTable.Models.LastItem , DXAirConditionerInDoorUnitModel)
            End If

        End Function


        ' Legend
        Public ReadOnly Property LegendContents As List(Of String)
            Get
                ' Lines for the legend box, chosen by the element's subclass. Split systems and
                ' outdoor units give identifier, dimensions, then cooling, efficiency, heating and
                ' COP lines in that order; indoor units stop after the cooling line.
                Select Case True
                    Case TypeOf Me Is DXAirConditionerSplitSystem
                        ' The identifier falls back to the element name only for an empty
                        ' catalogue number; "-" and "!!!" are printed as they are.
                        Dim Type As String = If(Me.OutdoorUnitCatalogueNo = String.Empty , Me.Name , Me.OutdoorUnitCatalogueNo)
                        Dim legend As New List(Of String) From {Type , Me.ModelDimensions}
                        Dim qcText As String = String.Empty
                        Dim eerText As String = String.Empty

                        ' The subclass cast gives access to the EER, SEER, COP and SCOP texts,
                        ' which this base class does not declare.
                        Dim mdl As DXAirConditionerSplitSystem = CType(Me , DXAirConditionerSplitSystem)

                        ' Efficiency texts are added only when there is a cooling capacity to
                        ' show; the same holds for COP and SCOP under heating.
                        If Not Me.QC_text = "-" Then
                            qcText = $"Qc={Me.QC_text}"
                            If Not mdl.EER = "-" Then eerText += $"EER={mdl.EER}"
                            If Not mdl.SEER = "-" Then eerText += $", SEER={mdl.SEER}"
                        End If

                        Dim qhText As String = String.Empty
                        Dim copText As String = String.Empty
                        If Not mdl.QH_text = "-" Then
                            qhText = $"Qh={mdl.QH_text}"
                            If Not mdl.COP = "-" Then copText += $"COP={mdl.COP}"
                            If Not mdl.SCOP = "-" Then copText += $", SCOP={mdl.SCOP}"
                        End If

                        ' Empty texts are skipped, so the count varies, and LegendLines and the
                        ' legend box height vary with it.
                        If qcText <> String.Empty Then legend.Add(qcText)
                        If eerText <> String.Empty Then legend.Add(eerText)
                        If qhText <> String.Empty Then legend.Add(qhText)
                        If copText <> String.Empty Then legend.Add(copText)
                        Return legend
                    ' Same layout as the split-system branch, using the outdoor unit's own
                    ' efficiency texts.
                    Case TypeOf Me Is DXAirConditionerOutDoorUnit
                        Dim mdl As DXAirConditionerOutDoorUnit = CType(Me, DXAirConditionerOutDoorUnit)
                        Dim Type As String = If(Me.OutdoorUnitCatalogueNo = String.Empty , Me.Name , Me.OutdoorUnitCatalogueNo)
                        Dim legend As New List(Of String) From {Type , Me.ModelDimensions}
                        Dim qcText As String = String.Empty
                        Dim eerText As String = String.Empty

                        If Not Me.QC_text = "-" Then
                            qcText = $"Qc={mdl.QC_text}"
                            If Not mdl.EER = "-" Then eerText += $"EER={mdl.EER}"
                            If Not mdl.SEER = "-" Then eerText += $", SEER={mdl.SEER}"
                        End If
                        Dim qhText As String = String.Empty
                        Dim copText As String = String.Empty
                        If Not mdl.QH_text = "-" Then
                            qhText = $"Qh={mdl.QH_text}"
                            If Not mdl.COP = "-" Then copText += $"COP={mdl.COP}"
                            If Not mdl.SCOP = "-" Then copText += $", SCOP={mdl.SCOP}"
                        End If

                        If qcText <> String.Empty Then legend.Add(qcText)
                        If eerText <> String.Empty Then legend.Add(eerText)
                        If qhText <> String.Empty Then legend.Add(qhText)
                        If copText <> String.Empty Then legend.Add(copText)
                        Return legend
                    ' Indoor units list only identifier, dimensions and, when present, the cooling
                    ' capacity.
                    Case TypeOf Me Is DXAirConditionerInDoorUnit
                        Dim mdl As DXAirConditionerInDoorUnit = CType(Me, DXAirConditionerInDoorUnit)
                        Dim Type As String = If(Me.IndoorUnitCatalogueNo = String.Empty , Me.Name , Me.IndoorUnitCatalogueNo)
                        Dim legend As New List(Of String) From {Type , Me.ModelDimensions}
                        Dim qcText As String = String.Empty
                        If Not Me.QC_text = "-" Then
                            qcText = $"Qc={Me.QC_text}"
                        End If
                        If qcText <> String.Empty Then legend.Add(qcText)
                        Return legend
                    ' Any other subclass gets an empty list, which still gives one legend line
                    ' through LegendLines.
                    Case Else
                        Return New List(Of String)
                End Select
            End Get
        End Property


        ''' <summary>
        ''' The project setting overrides the element: none hides every legend, all shows every
        ''' legend, and only other settings fall back to LegendVisible.
        ''' </summary>
        Public ReadOnly Property IsLegendVisible As Boolean
            Get
                Select Case Project.HeatingSettings.ObjectLegendEnum
                    Case CentralHeating.ProjectShowObjectsLegend.NoneObject
                        Return False
                    Case CentralHeating.ProjectShowObjectsLegend.ToAllObjects
                        Return True
                    Case Else
                        Return Me.LegendVisible
                End Select
            End Get
        End Property

        Public Property LegendVisible As Boolean
            Get
                Return Me._LegendVisible.Value
            End Get
            Set(Value As Boolean)
                Me._LegendVisible.Value = value
            End Set
        End Property

        Public Property LegendPoint As Point
            Get
                Return Me._LegendPoint
            End Get
            Set(Value As Point)
                Me._LegendPoint = Value
            End Set
        End Property

        Public Property LegendAngle As Double
            Get
                Return Me._LegendAngle.Value
            End Get
            Set(Value As Double)
                Me._LegendAngle.Value = Value
            End Set
        End Property

        Public ReadOnly Property LegendBoundingBox As Box
            Get
                Return Me._LegendBoundingBox
            End Get
        End Property

        ''' <summary>
        ''' One line more than the content lines, which GetLegendBoundingBox multiplies by the line
        ''' spacing.
        ''' </summary>
        Public ReadOnly Property LegendLines As Integer
            Get
                Return Me.LegendContents.Count + 1
            End Get
        End Property

        ''' <summary>
        ''' Fixed at 20 text heights, whatever the length of the legend lines.
        ''' </summary>
        Public ReadOnly Property LegendWidth As Double
            Get
                Return 20 * Me.LegendTextHeightFinal
            End Get
        End Property

        ''' <summary>
        ''' When the project shows legends on all objects, its shared text height is used, so all
        ''' legends get one size.
        ''' </summary>
        Public ReadOnly Property LegendTextHeightFinal As Double
            Get
                Select Case Me.Project.HeatingSettings.ObjectLegendEnum
                    Case CentralHeating.ProjectShowObjectsLegend.ToAllObjects
                        Return CDbl(Me.Project.HeatingSettings.LegendTextHeight)
                    Case Else
                        Return Me.LegendTextHeight
                End Select
            End Get
        End Property

        Public Property LegendTextHeight As Double
            Get
                Return Me._LegendTextHeight.Value
            End Get
            Set(Value As Double)
                Me._LegendTextHeight.Value = Value
            End Set
        End Property

#Region "IHasProductReferences functions"

        ''' <summary>
        ''' Exposes the table and model references as one product reference so the shared product
        ''' code can read or replace them.
        ''' </summary>
        Public Function GetProductReferences() As IList(Of IProductReference) Implements IHasProductReferences.GetProductReferences
            Dim result As New List(Of IProductReference)
            result.Add(New ProductReference(Me , Me._ModelTable , Me._Model))
            Return result
        End Function

#End Region

        ''' <summary>
        ''' Property paths shown as grid columns, read by name; several of them are not members of
        ''' this class.
        ''' </summary>
        Public Shared ReadOnly Property GridVisibleColumns As String()
            Get
                Return { "Name" , "FlatName" , "CONNECTION_PIPE" , "Model.HeatPumpTable.HeatPumpType" ,
                         "ModelBrandName" , "ModelSeriesName" , "ModelTable.Name" , "Model.Name" , "ModelSizing" , "ModelDimensions" ,
                         "CONNECTION_PORT" ,
                         "Operation" , "HasDomesticHotWaterTank" , "HasElectricHeater" , "InverterDriven" ,
                         "QH_30_35" , "QH_40_45" , "QH_47_55" , "QH_55_65" ,
                         "QC_7_12" , "QC_18_23" ,
                         "LegendVisible" , "LegendAngle" , "LegendTextHeight" , "LegendPoint.X" , "LegendPoint.Y" ,
                         "Point.X" , "Point.Y" , "Elevation" , "Angle"}
            End Get
        End Property

        ''' <summary>
        ''' Groups the grid columns under named, colored headers; each group name must exist in the
        ''' color dictionary, or the lookup throws.
        ''' </summary>
        Public Shared ReadOnly Property GridGroupProperties As List(Of Triple(Of String , String() , Color))
            Get
                Dim colors As Dictionary(Of String , Color) = Grids.GetGridGroupColorDictionary
                Dim result As New List(Of Triple(Of String , String() , Color))
                result.Add(New Triple(Of String , String() , Color)("GridGroupBasicData" ,
                    {"Name" , "FlatName" , "Model.HeatPumpTable.HeatPumpType" , "CONNECTION_PIPE"} ,
                    colors("GridGroupBasicData")))
                result.Add(New Triple(Of String , String() , Color)("GridGroupBIMModelData" ,
                    {"ModelBrandName" , "ModelSeriesName" , "ModelTable.Name" , "Model.Name" , "ModelSizing" , "ModelDimensions" , "CONNECTION_PORT" ,
                     "Operation" , "HasDomesticHotWaterTank" , "HasElectricHeater" , "InverterDriven"} ,
                    colors("GridGroupBIMModelData")))
                result.Add(new Triple(Of String , String() , Color)("GridGroupHeatingCapacity" ,  
                    {"QH_30_35" , "QH_40_45" , "QH_47_55" , "QH_55_65"} ,
                    colors("GridGroupHeatingCapacity")))
                result.Add(new Triple(Of String , String() , Color)("GridGroupCoolingCapacity" ,  
                    {"QC_7_12" , "QC_18_23"} ,
                    colors("GridGroupCoolingCapacity")))
                result.Add(new Triple(Of String , String() , Color)("GridGroupLegendBox" ,  
                    {"LegendVisible" , "LegendAngle" , "LegendTextHeight" , "LegendPoint.X" , "LegendPoint.Y"} , 
                    colors("GridGroupLegendBox")))
                result.Add(new Triple(Of String , String() , Color)("GridGroupFloorplan" ,  
                    {"Point.X" , "Point.Y" , "Elevation" , "Angle"} ,
                    colors("GridGroupFloorplan")))
                Return result
            End Get
        End Property

#Region "IPipeConnectableElement functions"
        Public ReadOnly Property PipeLinks As PipeLinkCollection Implements IPipeConnectableElement.PipeLinks
            Get
                Return Me._PipeLinks
            End Get
        End Property


        ''' <summary>
        ''' Matches by reference, so only the same port object that built the link is found;
        ''' otherwise Nothing.
        ''' </summary>
        Public Function GetPipeLink(ByVal elementPort As ConnectionPort) As PipeLink Implements IPipeConnectableElement.GetPipeLink
            For Each link As PipeLink In PipeLinks
                If link.PortOnElement Is elementPort Then Return link
            Next
            Return Nothing
        End Function

        Public Overridable Function GetConnectionPorts() As IEnumerable(Of ConnectionPort) Implements IPipeConnectableElement.GetConnectionPorts
            Return PipeLinks.GetPorts
        End Function

        ''' <summary>
        ''' The floor's elevation is passed negated to the link collection when connection points
        ''' are gathered.
        ''' </summary>
        Public Overridable Function GetConnectionPoints(ByVal status As ConnectionPoint.Status , ByVal pairing As ConnectionPoint.Pairing) As IEnumerable(Of ConnectionPoint) Implements IPipeConnectableElement.GetConnectionPoints
            Return PipeLinks.GetPoints(status , pairing , -Floor.Elevation)
        End Function

        ''' <summary>
        ''' Only water pipes of this element's own route are checked, and the loop stops at the
        ''' first pipe ending here, so the result has at most one pipe.
        ''' </summary>
        Public Overridable Function GetIncomingPipes() As IEnumerable(Of Piping.Elements.ConnectionPipe) Implements IPipeConnectableElement.GetIncomingPipes
            Dim result As New ExtendedList(Of ConnectionPipe)
            If Me.PipeRoute IsNot Nothing Then
                For Each pipe As ConnectionPipe In Me.PipeRoute.GetPipes(PipeRunningFluid.Water)
                    If pipe.ToElement Is Me Then
                        result.Add(pipe)
                        Exit For
                    End If
                Next
            End If
            Return result
        End Function

        ''' <summary>
        ''' Mirrors GetIncomingPipes for the first water pipe that starts at this element.
        ''' </summary>
        Public Overridable Function GetOutgoingPipes() As IEnumerable(Of Piping.Elements.ConnectionPipe) Implements IPipeConnectableElement.GetOutgoingPipes
            Dim result As New ExtendedList(Of ConnectionPipe)
            If Me.PipeRoute IsNot Nothing Then
                For Each pipe As ConnectionPipe In Me.PipeRoute.GetPipes(PipeRunningFluid.Water)
                    If pipe.FromElement Is Me Then
                        result.Add(pipe)
                        Exit For
                    End If
                Next
            End If
            Return result
        End Function

        ''' <summary>
        ''' Incoming then outgoing pipes, with any in excludedPipes left out; a Nothing list is
        ''' treated as empty.
        ''' </summary>
        Public Function GetConnectedPipes(Optional excludedPipes As IEnumerable(Of Piping.Elements.ConnectionPipe) = Nothing) As IEnumerable(Of Piping.Elements.ConnectionPipe) Implements IPipeConnectableElement.GetConnectedPipes
            Dim result As New ExtendedList(Of ConnectionPipe)
            If excludedPipes Is Nothing Then excludedPipes = New List(Of ConnectionPipe)
            For Each pipe As ConnectionPipe In Me.GetIncomingPipes
                If Not excludedPipes.Contains(pipe) Then result.Add(pipe)
            Next
            For Each pipe As ConnectionPipe In Me.GetOutgoingPipes
                If Not excludedPipes.Contains(pipe) Then result.Add(pipe)
            Next
            Return result
        End Function

        ''' <summary>
        ''' At most one route, since PipeRoute returns only the first matching one.
        ''' </summary>
        Public Overridable Function GetDistinctPipeRoutes() As IEnumerable(Of Piping.Elements.PipeRoute) Implements IPipeConnectableElement.GetDistinctPipeRoutes
            Dim result As New ExtendedList(Of PipeRoute)
            If Me.PipeRoute IsNot Nothing Then result.Add(Me.PipeRoute)
            Return result
        End Function

        ''' <summary>
        ''' Always reports an air-conditioner node, whatever fluid is asked for.
        ''' </summary>
        Public Function GetHydronicNodeType(Optional fluid As PipeRunningFluid = PipeRunningFluid.Undefined) As HydronicNodeTypes Implements IPipeConnectableElement.GetHydronicNodeType
            Return HydronicNodeTypes.AirConditioner
        End Function

        ''' <summary>
        ''' Uses the project's general minimum pipe diameter, not a value from the model.
        ''' </summary>
        Public ReadOnly Property PipeDmin As Double Implements IPipeConnectableElement.PipeDmin
            Get
                Return DirectCast(Me.Project , HeatingProject).PipeSettings.DminGen
            End Get
        End Property

        ''' <summary>
        ''' Tooltip as element name and port name joined by a dot.
        ''' </summary>
        Public Function GetPointTooltip(ByVal point As ConnectionPoint) As String Implements IPipeConnectableElement.GetPointTooltip
            Return $"{Me.Name}.{point.Port.Name}"
        End Function
#End Region

#Region "IElement function overrides"
        ''' <summary>
        ''' Unlike GetConnectedPipes, asks the building for every pipe on this floor tied to this
        ''' element, so pipes outside its own route are included.
        ''' </summary>
        Public ReadOnly Property ConnectedPipes As ExtendedList(Of ConnectionPipe)
            Get
                Return Me.Floor.Building.GetPipes(Me.Floor, Nothing , Nothing , Me, Nothing).Cast(Of ConnectionPipe).ToList.ToExtendedList
            End Get
        End Property

#End Region

#Region "IHasGeometry functions and overrides"
        Public Property Point As Point
            Get
                Return Me._Point
            End Get
            Set(ByVal Value As Point)
                Me._Point = Value
            End Set
        End Property

        Public Property Elevation As Double
            Get
                Return Me._Elevation.Value
            End Get
            Set(ByVal Value As Double)
                Me._Elevation.Value = Value
            End Set
        End Property

        Public Property Angle As Double
            Get
                Return Me._Angle.Value
            End Get
            Set(ByVal Value As Double)
                Me._Angle.Value = Value
            End Set
        End Property

        Public ReadOnly Property ElementBoundingBox As Box
            Get
                Return Me._ElementBoundingBox
            End Get
        End Property

        ''' <summary>
        ''' Builds the placement transform: a rotation that turns the X axis onto the element's
        ''' direction, about the insertion point.
        ''' </summary>
        Public ReadOnly Property ElementMatrix(Optional ByVal LimitOn2D As Boolean = False) As VectorDraw.Geometry.Matrix
            Get
                Dim p0 As New Point(Me.Point)
                ' For 3D the origin is raised by the element elevation plus the floor elevation;
                ' LimitOn2D keeps the plan Z.
                If Not LimitOn2D Then p0.Z += (Me.Elevation + Me.Floor.Elevation)
                ' A one-unit line at the negated angle in radians gives the target direction; for
                ' Angle 90 the direction is at -90 degrees from the X axis.
                Dim l As New Line(p0 , p0.Polar(VelmeMex.Geometry.Angle.DToR(-Me.Angle , False) , 1) , "")

                Dim oldVector As New VectorDraw.Geometry.Vector(New VectorDraw.Geometry.gPoint(0 , 0 , 0) , New VectorDraw.Geometry.gPoint(1 , 0 , 0))
                Dim newVector As VectorDraw.Geometry.Vector = l.ToVdVector
                Dim matrix As VectorDraw.Geometry.Matrix =
                    MatrixUtil.GetTransformationMatrixFromRotation(oldVector , newVector , p0.TogPoint)
                Return matrix
            End Get
        End Property

        ''' <summary>
        ''' Example: text height 0.1 and four content lines give five lines, spacing 0.17, height
        ''' 0.85 and width 2.0. The corners start at LegendPoint, run along the legend angle for the
        ''' width and at right angles for the height, and the box is built from the four corners.
        ''' </summary>
        Protected Function GetLegendBoundingBox() As Box
            Dim lineSpacing As Double = 1.7 * Me.LegendTextHeightFinal
            Dim legendHeight As Double = Me.LegendLines * lineSpacing
            Dim alfa As Double = VelmeMex.Geometry.Angle.DToR(Me.LegendAngle , False)
            Dim p1 As Point = Me.LegendPoint.Polar(alfa , Me.LegendWidth)
            Dim p2 As Point = p1.Polar(alfa + System.Math.PI / 2 , legendHeight)
            Dim p3 As Point = Me.LegendPoint.Polar(alfa + System.Math.PI / 2 , legendHeight)
            Return Box.FromPoints({p1 , p2 , p3 , Me.LegendPoint})
        End Function

        Public Overrides ReadOnly Property Domain As Element.Domains
            Get
                Return Element.Domains.HVAC
            End Get
        End Property

        ''' <summary>
        ''' Both sketch methods hand this element to a new sketcher for the given document, and the
        ''' sketcher draws it.
        ''' </summary>
        Public Overrides Function GetSketch(Document As vdDocument , selected As Boolean , sketchType As Sketcher2D.SketchType , Optional forFloor As Floor = Nothing) As Sketch
            Dim sketch As New Sketches.DXAirConditionerSketcher(Document)
            Return sketch.GetSketch2D(Document , Me , selected , sketchType)
        End Function

        Public Overrides Function GetSketch3D(Document As vdDocument , selected As Boolean) As Sketch
            Dim sketch As New Sketches.DXAirConditionerSketcher(Document)
            Return sketch.GetSketch3D(Document , Me , selected)
        End Function

        ''' <summary>
        ''' The symbol grip is always given; the legend grip only when the legend is shown.
        ''' </summary>
        Public Overrides ReadOnly Property Grips As List(Of aPoint)
            Get
                Dim result As New List(Of aPoint)
                result.Add(New aPoint(Me.Point , Me , aPoint.PointType.SymbolCenterPoint , -1 , ""))
                If Me.IsLegendVisible Then
                    result.Add(New aPoint(Me.LegendPoint , Me , aPoint.PointType.LegendPoint , -1 , ""))
                End If
                Return result
            End Get
        End Property

        ''' <summary>
        ''' Moves both points in place, so symbol and legend keep their offset.
        ''' </summary>
        Public Overrides Sub Displace(ByVal DisplacementVector As Line)
            Me.Point.Displace(DisplacementVector)
            Me.LegendPoint.Displace(DisplacementVector)
        End Sub

        ''' <summary>
        ''' Tests both boxes with zero tolerance; the legend box counts only while the legend is
        ''' shown.
        ''' </summary>
        Public Overrides Function IsPointInside(ByVal p As Point , Optional ByVal Threshold As Double = 0.05) As Boolean
            Return Me.ElementBoundingBox.IsPointInside(p, 0) OrElse (Me.IsLegendVisible AndAlso Me.LegendBoundingBox.IsPointInside(p, 0))
        End Function

        ''' <summary>
        ''' Selected when either box lies inside the window, with the legend box counted only while
        ''' visible.
        ''' </summary>
        Public Overrides Function IsInsideSelectionWindow(ByVal window As Box) As Boolean
            Return Me._ElementBoundingBox.IsInside(window) OrElse (Me.IsLegendVisible AndAlso Me._LegendBoundingBox.IsInside(window))
        End Function

        ''' <summary>
        ''' Always Nothing, so this element never reports an overlap.
        ''' </summary>
        Public Overrides Function Overlaps(ByVal other As Element) As Geometry.Polyline
            Return Nothing
        End Function


        ''' <summary>
        ''' Clears and rebuilds both links on each call, so links from earlier ports are dropped.
        ''' The ports come from the subclass and are read anew each time.
        ''' </summary>
        Public Overrides Sub UpdateGeometry(Optional ByVal Args As Object = Nothing)
            Me._PipeLinks.Clear()

            Dim InletLink As New PipeLink(Me , Me.ConnectionPortInletOnModel , Nothing , Nothing , Nothing)
            Dim OutletLink As New PipeLink(Me , Me.ConnectionPortOutletOnModel , Nothing , Nothing , Nothing)

            ' The outlet is paired with the inlet only when the link rules allow it; otherwise
            ' both stay unpaired.
            If InletLink.CanBePairedWith(OutletLink) Then OutletLink.Pair = InletLink

            Me._PipeLinks.Add(InletLink)
            Me._PipeLinks.Add(OutletLink)
            ' Both links must be added before the collection updates its geometry.
            Me._PipeLinks.UpdateGeometry(False , False)


        End Sub

        ''' <summary>
        ''' Subclasses supply the two ports; UpdateGeometry makes one link for each.
        ''' </summary>
        Public MustOverride ReadOnly Property ConnectionPortInletOnModel As ConnectionPort
        Public MustOverride ReadOnly Property ConnectionPortOutletOnModel As ConnectionPort


        ''' <summary>
        ''' A press inside the legend box outlines the legend, any other press the symbol, always as
        ''' one closed polyline.
        ''' </summary>
        Public Overrides Function GetOutline(ByVal Document As vdDocument , ByVal color As Color , ByVal mouseDownPoint As aPoint) As List(Of vdFigure)
            Dim result As New List(Of vdFigure)
            If Me.LegendBoundingBox.IsPointInside(mouseDownPoint, 0.00) Then
                result.Add(CType(Me.LegendBoundingBox.ToPolyline.ToVdPolyline(Document , color , VdConstLineWeight.LW_0 , Geometry.Polyline.ClosedFlagArgument.Closed , Nothing , False , "" , Nothing) , vdFigure))
            Else
                result.Add(CType(Me.ElementBoundingBox.ToPolyline.ToVdPolyline(Document , color , VdConstLineWeight.LW_0 , Geometry.Polyline.ClosedFlagArgument.Closed , Nothing , False , "" , Nothing) , vdFigure))
            End If
            Return result
        End Function

        ''' <summary>
        ''' Shown in 3D only when the base flag is set and the project's view setting for heating
        ''' boilers is on.
        ''' </summary>
        Public Overrides Property Visible3D As Boolean
            Get
                Return MyBase.Visible3D AndAlso  Me.Project.ViewSettings.ViewHeatingBoilers
            End Get
            Set(ByVal Value As Boolean)
                MyBase.Visible3D = Value
            End Set
        End Property

        ''' <summary>
        ''' Legend settings that can be edited together across several selected elements.
        ''' </summary>
        Public ReadOnly Overrides Property CommonProperties As List(Of String)
            Get
                Return {"LegendVisible" , "LegendAngle" , "LegendTextHeight"}.ToList
            End Get
        End Property
#End Region

#Region "IValidatableObject functions"
        ''' <summary>
        ''' No room means nothing to check; otherwise the room's own flag decides, and Validate
        ''' fails when it is False.
        ''' </summary>
        Private Function IsSumOfHeatingRoomPercentCorrect() As Boolean
            If Me.Room Is Nothing Then Return True
            Return Me.Room.IsSumOfHeatEmittersContributionMoreThan100
        End Function
        ''' <summary>
        ''' Same pattern for cooling, using the room's flag for air-conditioner contributions.
        ''' </summary>
        Private Function IsSumOfCoolingRoomPercentCorrect() As Boolean
            If Me.Room Is Nothing Then Return True
            Return Me.Room.IsSumAirConditionersContributionMoreThan100
        End Function

        ''' <summary>
        ''' Five checks, each reported on pass as well: a warning when no room is set, failures for
        ''' the two room-share flags, and failures when the scaled capacities fall below the room
        ''' loads.
        ''' </summary>
        Public Function Validate() As TSystem.ComponentModel.Validations.ValidationResultGroup _
            Implements IValidatableObject.Validate

            ' Example for the capacity check: QH 3.5 scales to 3500, below a room QN of 4000, so
            ' QH_text fails; with no room both loads are 0 and these checks pass.
            Return New ComponentModel.Validations.ValidationResultGroup(Me, Nothing) _
            .With({
            ComponentModel.Validations.ValidationResult.Validation("Room") _
            .WarnWhen(Function() Me.Room Is Nothing) _
            .WithWarnMessage("Δεν ορίστηκε δωμάτιο") _
            .NotifyOnPass ,
            ComponentModel.Validations.ValidationResult.Validation("ROOM_QN_PERCENT") _
            .FailWhen(Function() Not Me.IsSumOfHeatingRoomPercentCorrect) _
            .WithFailMessage("SumQNPercent <> 100").NotifyOnPass(),
            ComponentModel.Validations.ValidationResult.Validation("ROOM_QnCT_PERCENT") _
            .FailWhen(Function() Not Me.IsSumOfCoolingRoomPercentCorrect) _
            .WithFailMessage("SumQnCTPercent <> 100").NotifyOnPass(),
            ComponentModel.Validations.ValidationResult.Validation("QH_text") _
            .FailWhen(Function() Me.QH * 1000 < Me.RoomQN) _
            .WithFailMessage("QΗ < QN").NotifyOnPass(),
            ComponentModel.Validations.ValidationResult.Validation("QC_text") _
            .FailWhen(Function() Me.QC * 1000 < Me.RoomQnCT) _
            .WithFailMessage("QC < QnCT").NotifyOnPass()
            }
        )
        End Function

#End Region

        ''' <summary>
        ''' Base values for subclasses to override: origin points, a one-cell attribute table and an
        ''' empty block name.
        ''' </summary>
        Public Overridable ReadOnly Property RiserSupplyPoint As Point
            Get
                Return New Point(0 , 0 , 0 , -1 , -1)
            End Get
        End Property

        Public Overridable ReadOnly Property RiserReturnPoint As Point
            Get
                Return New Point(0 , 0 , 0 , -1 , -1)
            End Get
        End Property

        Public Overridable ReadOnly Property RiserAttributes As String(,)
            Get
                Return New String(,) {{"!!!!"}}
            End Get
        End Property

        Public Overridable ReadOnly Property RiserBlockDWG As String
            Get
                Return ""
            End Get
        End Property

        ''' <summary>
        ''' One item of quantity 1 for the current model; ProductModel and its table must be set,
        ''' since their image, names and catalogue number are read directly.
        ''' </summary>
        Public Overridable Function GetQuantityEstimationItems() As List(Of QuantityEstimation.Item) Implements ICountable.GetQuantityEstimationItems
            Dim result As New List(Of QuantityEstimation.Item)
            Dim cache As New Imaging.Cache(Imaging.Cache.CachingModes.ImagesDirectory)
            result.Add(New QuantityEstimation.Item(Me.ProductModel ,
                                                   cache.GetCachedImage(Me.ProductModel.Table.Image) ,
                                                   Me.Name ,
                                                   Me.ProductModel.Table.Name ,
                                                   Me.ProductModel.Name ,
                                                   1 ,
                                                   -1 ,
                                                   0 ,
                                                   Me.ProductModel.CatalogueNo))

            Return result
        End Function

        ''' <summary>
        ''' Maps the property categories used by this class's schemas to help topics; the dictionary
        ''' is rebuilt on each read, and an unknown category gives an empty string.
        ''' </summary>
        Public ReadOnly Property CategoryHelpTopic(ByVal category As String) As String Implements IHasCategoryHelp.CategoryHelpTopic
            Get
                Dim topics As New Dictionary(Of String, String) From
                    {
                        {"Cat_General", "basic-data"},
                        {"Cat_Model", "heat-pump-model"},
                        {"Cat_HeatingPower", "heat-pump-heating-capacity"},
                        {"Cat_CoolingPower", "heat-pump-cooling-capacity"},
                        {"Cat_Graphics", "heat-pump-graphic-sizing"},
                        {"Cat_Layout", "floorplan"},
                        {"Cat_LegendBox", "legend-box"},
                        {"Cat_Accessories", "accessories-list"}
                    }
                If topics.ContainsKey(category) Then Return topics(category) Else Return String.Empty
            End Get
        End Property

    End Class


End Namespace
