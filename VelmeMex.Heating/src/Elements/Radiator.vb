Imports VelmeMex.Architectural.Elements
Imports VelmeMex.DataTypes
Imports VelmeMex.Geometry
Imports VelmeMex.Products
Imports VelmeMex.Piping.Elements
Imports VelmeMex.Piping.Products
Imports VelmeMex.Piping.Products.ElementAccessories
Imports VelmeMex.Heating.Products
Imports VelmeMex.Heating.Products.ElementAccessories
Imports VelmeMex.TSystem
Imports VelmeMex.TSystem.ComponentModel.Validations
Imports VelmeMex.WindowsForms
Imports VectorDraw.Professional.vdObjects

Namespace Elements

''' <summary>
''' Θερμαντικό σώμα: a radiator in a room. It covers ROOM_QN_PERCENT of the room's heat load,
''' raised by REDUCTION_FACTOR_PERCENT, and is sized by its output at the actual water
''' temperatures, Pc = Pn · (Δθ / Δθn)^n with Δθ = θm - θi.
''' </summary>
Public Class Radiator
    Inherits HeatEmitter
    Implements IValidatableObject, IHasCategoryHelp

#Region "Fields"

    Protected _ConnectionSettings As New RadiatorConnectionSettings
    Protected _KitAccessory As New RadiatorKitAccessory
    Protected _ThermostaticHead As New PipeAccessory

    ''' <summary>
    ''' Stored as an integer; 0 is Calculated.
    ''' </summary>
    Protected _GwMode As New TInteger(0, "", "", , , 1, "", "", True, "Cat_FinalWaterFlow", SchemaInfo.PropType.LocStrPermanent, "")
    Protected _ROOM_QN_PERCENT As New TDouble(100, "%", "N0", 0, 100, 1, "", "", True, "Cat_General")
    Protected _REDUCTION_FACTOR_PERCENT As New TDouble(0, "%", "N0", 0, 100, 1, "", "", True, "Cat_Model")
    Protected _G_PERCENT As New TDouble(100, "%", "N0", 0, 100, 1, "", "", True, "Cat_FinalWaterFlow")
    Protected _Qmin As New TDouble(0, "Qmin", "N0", Decimal.MinValue, Decimal.MaxValue, 1, "", "", False, "Cat_Model", SchemaInfo.PropType.Calculated)
    Protected _Qmin60 As New TDouble(0, "Qmin,60", "N0", Decimal.MinValue, Decimal.MaxValue, 1, "", "", False, "Cat_Model", SchemaInfo.PropType.Calculated)

#End Region

#Region "Enums"

    Public Enum Radiator_GwMode
        ''' <summary>
        ''' The flow follows from the radiator's load and water temperature drop.
        ''' </summary>
        Calculated = 0
        ''' <summary>
        ''' Ορίστηκε ελεύθερα από τον χρήστη.
        ''' </summary>
        ByUser = 1
    End Enum

#End Region

#Region "Construction"

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal Name As String, ByVal point As Point, ByVal angle As Double, ByVal elevation As Double,
                   ByVal ModelTable As RadiatorTable, ByVal Model As RadiatorModel, ByVal connectionSettings As RadiatorConnectionSettings,
                   ByVal fFloor As Floor, ByVal room As Room, ByVal project As HeatingProject)
        MyBase.New(Name, point, angle, elevation, ModelTable, Model, fFloor, project)
        Me.Room = room
        If connectionSettings IsNot Nothing Then _ConnectionSettings = New RadiatorConnectionSettings(connectionSettings)
        _KitAccessory = New RadiatorKitAccessory(project)
        _ThermostaticHead = New PipeAccessory(project)
        If project IsNot Nothing Then
            _ThermostaticHead.Model = project.RadiatorSettings.ThermostaticHead
            _KitAccessory.Model = GetDefaultKitModel(project, _ConnectionSettings)
        End If
        Me.UpdateGeometry()
    End Sub

    ''' <summary>
    ''' The connection a new radiator of this model gets: the first option its radiator type
    ''' allows, and the project's one- or two-pipe layout.
    ''' </summary>
    Public Shared Function GetDefaultConnectionSettings(project As HeatingProject, model As RadiatorModel) As RadiatorConnectionSettings
        Dim table = model?.RadiatorTable
        Dim options As New List(Of RadiatorConnectionSettings.ConnectionOptions)
        If table IsNot Nothing AndAlso RadiatorTable.RadiatorTypeConnectionOptions.ContainsKey(table.RadiatorType) Then options = RadiatorTable.RadiatorTypeConnectionOptions(table.RadiatorType)
        Dim opt = If(options.Count > 0, options(0), RadiatorConnectionSettings.ConnectionOptions.column_option34)
        Dim mode = RadiatorConnectionSettings.InitialConnectionModes.TwoPipe_Classic_Angle_Valves
        If model IsNot Nothing AndAlso model.HasBottomConnections Then mode = RadiatorConnectionSettings.InitialConnectionModes.TwoPipe_DoubleValve_FloorConnected
        Return New RadiatorConnectionSettings(opt, mode)
    End Function

    ''' <summary>
    ''' The valve kit the project's radiator settings give for the connection mode; Nothing for
    ''' modes without a kit.
    ''' </summary>
    Private Shared Function GetDefaultKitModel(project As HeatingProject, settings As RadiatorConnectionSettings) As PipeAccessoryModel
        Select Case settings.InitialConnectionMode
            Case RadiatorConnectionSettings.InitialConnectionModes.TwoPipe_DoubleValve_FloorConnected
                Return project.RadiatorSettings.TwoPipeSystemDoubleValveFloorConnection
            Case RadiatorConnectionSettings.InitialConnectionModes.TwoPipe_DoubleValve_WallConnected
                Return project.RadiatorSettings.TwoPipeSystemDoubleValveWallConnection
            Case Else
                Return Nothing
        End Select
    End Function

#End Region

#Region "Model and accessories"

    Public Property ModelTable() As RadiatorTable
        Get
            Return CType(MyBase.ProductTable, RadiatorTable)
        End Get
        Set(ByVal value As RadiatorTable)
            MyBase.ProductTable = value
        End Set
    End Property

    Public Property Model() As RadiatorModel
        Get
            Return CType(MyBase.ProductModel, RadiatorModel)
        End Get
        Set(ByVal value As RadiatorModel)
            ProductModel = value
        End Set
    End Property

    Public Property ConnectionSettings As RadiatorConnectionSettings
        Get
            Return _ConnectionSettings
        End Get
        Set(value As RadiatorConnectionSettings)
            _ConnectionSettings = value
        End Set
    End Property

    ''' <summary>
    ''' The valve kit under a radiator with bottom connections.
    ''' </summary>
    Public ReadOnly Property KitAccessory As RadiatorKitAccessory
        Get
            Return _KitAccessory
        End Get
    End Property

    Public ReadOnly Property ThermostaticHead As PipeAccessory
        Get
            Return _ThermostaticHead
        End Get
    End Property

    Public ReadOnly Property HasThermostaticHead As Boolean
        Get
            Return ConnectionSettings IsNot Nothing AndAlso ConnectionSettings.HasThermostaticHead AndAlso _ThermostaticHead?.Model IsNot Nothing
        End Get
    End Property

    ''' <summary>
    ''' The first accessory on the inlet (the supply valve), Nothing when there is none.
    ''' </summary>
    Public ReadOnly Property InletAccessory As PipeAccessory
        Get
            Return InletAccessories.FirstOrDefault
        End Get
    End Property

    ''' <summary>
    ''' The first accessory on the outlet (the return valve), Nothing when there is none.
    ''' </summary>
    Public ReadOnly Property OutletAccessory As PipeAccessory
        Get
            Return OutletAccessories.FirstOrDefault
        End Get
    End Property

    Public Function GetKitAccessory3Dfigures(document As vdDocument, selected As Boolean) As Architectural.Sketches.Sketch
        Dim sketch As New Architectural.Sketches.Sketch(Me)
        If ConnectionSettings.HasKitAccessory AndAlso KitAccessory.Model IsNot Nothing Then
            sketch.Figures.AddRange(KitAccessory.Get3DFigures(document))
        End If
        Return sketch
    End Function

#End Region

#Region "Load and flow"

    Public Property GwMode() As Radiator_GwMode
        Get
            Return CType(_GwMode.Value, Radiator_GwMode)
        End Get
        Set(ByVal value As Radiator_GwMode)
            _GwMode.Value = CInt(value)
        End Set
    End Property

    ''' <summary>
    ''' The water flow: the user's value in ByUser mode, otherwise the flow the pipe route
    ''' calculation gave.
    ''' </summary>
    Public Overrides Property G() As Double
        Get
            If GwMode = Radiator_GwMode.ByUser Then Return _G_User.Value
            Return _G.Value
        End Get
        Set(ByVal value As Double)
            If GwMode = Radiator_GwMode.ByUser Then _G_User.Value = value Else _G.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Share of the room's heat load the radiator covers [%].
    ''' </summary>
    Public Property ROOM_QN_PERCENT As Double
        Get
            Return _ROOM_QN_PERCENT.Value
        End Get
        Set(value As Double)
            _ROOM_QN_PERCENT.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Oversizing added to the radiator's load [%].
    ''' </summary>
    Public Property REDUCTION_FACTOR_PERCENT As Double
        Get
            Return _REDUCTION_FACTOR_PERCENT.Value
        End Get
        Set(value As Double)
            _REDUCTION_FACTOR_PERCENT.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Share of the route's flow that passes through the radiator [%]; less than 100 in
    ''' single-pipe loops.
    ''' </summary>
    Public Property G_PERCENT As Double
        Get
            Return _G_PERCENT.Value
        End Get
        Set(value As Double)
            _G_PERCENT.Value = value
        End Set
    End Property

    ''' <summary>
    ''' The output the radiator must give at the actual temperatures [W].
    ''' </summary>
    Public Property Qmin As Double
        Get
            Return _Qmin.Value
        End Get
        Set(value As Double)
            _Qmin.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Qmin brought to the rating conditions of the model's temperature group: CoefK · Qmin.
    ''' </summary>
    Public Property Qmin60 As Double
        Get
            Return _Qmin60.Value
        End Get
        Set(value As Double)
            _Qmin60.Value = value
        End Set
    End Property

    ''' <summary>
    ''' The radiator exponent n of the table; 1.3 when no table is set.
    ''' </summary>
    <PropertyCategory("Model")>
    Public ReadOnly Property Exponent_n As Double
        Get
            Dim n = If(ModelTable?.Exponent_n, 0)
            Return If(n > 0, n, 1.3)
        End Get
    End Property

    ''' <summary>
    ''' Rated output Pn of the model for its temperature group [W].
    ''' </summary>
    <PropertyCategory("Model")>
    Public ReadOnly Property Pn As Double
        Get
            Return If(Model?.GetPn(thita_V), 0)
        End Get
    End Property

    <PropertyCategory("Model")>
    Public ReadOnly Property DTn As Double
        Get
            Return If(Model?.GetDTn(thita_V), 0)
        End Get
    End Property

    <PropertyCategory("Model")>
    Public ReadOnly Property TemperatureGroupCat As String
        Get
            Return If(Model?.GetTemperatureGroup(thita_V), "-")
        End Get
    End Property

    ''' <summary>
    ''' The actual temperatures the output Pc is given at, e.g. "(70/60/20°C)".
    ''' </summary>
    <PropertyCategory("Model")>
    Public ReadOnly Property TemperatureGroup As String
        Get
            Return $"({thita_V:N0}/{thita_R:N0}/{RoomThita_i:N0}°C)"
        End Get
    End Property

    ''' <summary>
    ''' The mean excess temperature Δθ = θm - θi [K].
    ''' </summary>
    Public ReadOnly Property DT As Double
        Get
            Return thita_m - RoomThita_i
        End Get
    End Property

    ''' <summary>
    ''' The factor (Δθn / Δθ)^n that brings an output at the actual temperatures to the rating
    ''' conditions; 1 when the actual excess temperature is not positive.
    ''' </summary>
    <PropertyCategory("Model")>
    Public ReadOnly Property CoefK As Double
        Get
            If DT <= 0 OrElse DTn <= 0 Then Return 1
            Return (DTn / DT) ^ Exponent_n
        End Get
    End Property

    ''' <summary>
    ''' The output at the actual temperatures, Pc = Pn / CoefK [W].
    ''' </summary>
    <PropertyCategory("Model")>
    Public ReadOnly Property Pc As Double
        Get
            Return Pn / CoefK
        End Get
    End Property

    <PropertyCategory("Model")>
    Public ReadOnly Property Weight As Double
        Get
            Return If(Model?.KG, 0)
        End Get
    End Property

    <PropertyCategory("Model")>
    Public ReadOnly Property Water_lt As Double
        Get
            Return If(Model?.WATER_LT, 0)
        End Get
    End Property

    ''' <summary>
    ''' KVs of the built-in or inlet valve [m³/h]; 0 when there is none.
    ''' </summary>
    <PropertyCategory("Calculations")>
    Public ReadOnly Property KVS As Double
        Get
            Dim valve = If(Model?.BuiltInValve, InletAccessory?.Model)
            Return If(valve?.ValveKVs?.KVs, 0)
        End Get
    End Property

    ''' <summary>
    ''' Qmin from the room's load (or from the model when outside a room), Qmin60 from it, then
    ''' with automatic sizing the smallest model of the table whose Pn covers Qmin60 (the largest
    ''' when none does).
    ''' </summary>
    Public Overrides Sub SizeModel()
        If Room IsNot Nothing Then
            Qmin = ROOM_QN_PERCENT / 100 * (REDUCTION_FACTOR_PERCENT / 100 + 1) * RoomQN
        Else
            Qmin = (REDUCTION_FACTOR_PERCENT / 100 + 1) * Pn
        End If
        Qmin60 = CoefK * Qmin
        If ModelSizing = Sizing.Auto AndAlso ModelTable IsNot Nothing AndAlso ModelTable.Models.Count > 0 Then
            Dim chosen = ModelTable.Models.Cast(Of RadiatorModel).
                Where(Function(m) m.GetPn(thita_V) >= Qmin60).
                OrderBy(Function(m) m.GetPn(thita_V)).FirstOrDefault
            If chosen Is Nothing Then chosen = ModelTable.Models.Cast(Of RadiatorModel).OrderBy(Function(m) m.GetPn(thita_V)).Last
            If chosen IsNot Model Then _Model.Obj = chosen
            Qmin60 = CoefK * Qmin
        End If
    End Sub

    Public Overrides Sub Calculate()
        SizeModel()
    End Sub

#End Region

#Region "Legend and text"

    Public Overrides ReadOnly Property TextInfo() As String
        Get
            Return $"{MyBase.TextInfo}" & vbNewLine & $"Pc = {Pc:N0} {UnitW}"
        End Get
    End Property

    ''' <summary>
    ''' The lines follow the project's radiator legend settings.
    ''' </summary>
    Public Overrides ReadOnly Property LegendContents As List(Of String)
        Get
            Dim lines As New List(Of String)
            Dim s = Project.HeatingSettings
            If s.RadiatorLegendAddModelName Then lines.Add(ModelName)
            If s.RadiatorLegendAddModelDimensions Then lines.Add(ModelDimensions)
            If s.RadiatorLegendAddRatedHeatingCapacity Then lines.Add($"Pn = {Pn:N0} {UnitW}")
            If s.RadiatorLegendAddCalculatedHeatingCapacity Then lines.Add($"Pc = {Pc:N0} {UnitW}")
            If s.RadiatorLegendAddWaterFlowRate Then lines.Add(GText)
            Return lines
        End Get
    End Property

    Public Overrides ReadOnly Property LegendLines As Integer
        Get
            Return System.Math.Max(1, LegendContents.Count)
        End Get
    End Property

    Public ReadOnly Property CategoryHelpTopic(ByVal category As String) As String Implements IHasCategoryHelp.CategoryHelpTopic
        Get
            Dim topics As New Dictionary(Of String, String) From {
                {"Cat_General", "basic-data"},
                {"Cat_FinalWaterFlow", "final_water_flow"},
                {"Cat_Model", "model"},
                {"Cat_DesignTemperatures", "design-temperatures"},
                {"Cat_Layout", "floorplan"},
                {"Cat_LegendBox", "legend-box"},
                {"Cat_Accessories", "accessories-list"}}
            Return If(topics.ContainsKey(category), topics(category), String.Empty)
        End Get
    End Property

    Public Function Validate() As ValidationResultGroup Implements IValidatableObject.Validate
        Return New ValidationResultGroup(Me).With(
            ValidationResult.Validation("Room").WarnWhen(Function() Me.Room Is Nothing).WithWarnMessage("Δεν ορίστηκε χώρος").NotifyOnPass,
            ValidationResult.Validation("PipeRouteName").WarnWhen(Function() Me.PipeRoute Is Nothing).WithWarnMessage("Δεν συνδέθηκε υδραυλικά").NotifyOnPass,
            ValidationResult.Validation("Pc").WarnWhen(Function() Me.Model IsNot Nothing AndAlso Me.Pn < Me.Qmin60).WithWarnMessage("Ανεπαρκής απόδοση").NotifyOnPass)
    End Function

#End Region

#Region "Grid"

    Public Shared ReadOnly Property GridVisibleColumns() As String()
        Get
            Return New String() {"Name", "FlatName", "RoomName", "RoomQN", "ROOM_QN_PERCENT", "CONNECTION_PIPE",
                                 "ModelBrandName", "ModelSeriesName", "ModelTable.Name", "Model.Name", "ModelSizing", "ModelDimensions",
                                 "Pn", "TemperatureGroupCat", "Pc", "TemperatureGroup", "Qmin", "Qmin60", "G", "Thita_V", "Thita_R",
                                 "PD_without_valves", "Sum_Dp_TA", "Dp_total",
                                 "LegendVisible", "LegendAngle", "LegendTextHeight", "LegendPoint.X", "LegendPoint.Y",
                                 "Point.X", "Point.Y", "Elevation", "Angle"}
        End Get
    End Property

#End Region

#Region "Drawing"

    Protected Overrides ReadOnly Property ConnectionPortInletOnModel As ConnectionPort
        Get
            Dim port = Model?.ConnectionPortInlet(ConnectionSettings)
            If port Is Nothing Then Return Nothing
            Dim result = port.GetNewTransformed(Me.TransfMatr3D(False))
            result.Name = $"{Me.Name} Inlet"
            Return result
        End Get
    End Property

    Protected Overrides ReadOnly Property ConnectionPortOutletOnModel As ConnectionPort
        Get
            Dim port = Model?.ConnectionPortOutlet(ConnectionSettings)
            If port Is Nothing Then Return Nothing
            Dim result = port.GetNewTransformed(Me.TransfMatr3D(False))
            result.Name = $"{Me.Name} Outlet"
            Return result
        End Get
    End Property

    ''' <summary>
    ''' The free end of the inlet or outlet pair a double pipe may start from: the first port
    ''' point that has no pipe yet. Nothing when both are connected.
    ''' </summary>
    Public Function GetUnconnectedDoublePipeConnectionPoint() As ConnectionPoint
        Return GetConnectionPoints(ConnectionPoint.Status.Unconnected, ConnectionPoint.Pairing.Paired).FirstOrDefault
    End Function

    Public Overrides ReadOnly Property RiserSupplyPoint As Point
        Get
            Return New Point(0, 8, 0)
        End Get
    End Property

    Public Overrides ReadOnly Property RiserReturnPoint As Point
        Get
            Return New Point(20, 0, 0)
        End Get
    End Property

    Public Overrides ReadOnly Property RiserAttributes As String(,)
        Get
            Return Drawings.General.Att("NO", Me.Name, "MODEL", Me.ModelName, "PC", $"{Pc:N0} {UnitW}")
        End Get
    End Property

    Public Overrides ReadOnly Property RiserBlockDWG As String
        Get
            Return "_radiator.dwg"
        End Get
    End Property

#End Region

End Class

End Namespace
