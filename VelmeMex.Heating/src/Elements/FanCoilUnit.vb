Imports VelmeMex.Architectural.Elements
Imports VelmeMex.DataTypes
Imports VelmeMex.Geometry
Imports VelmeMex.Products
Imports VelmeMex.Piping.Elements
Imports VelmeMex.Piping.Products
Imports VelmeMex.Heating.Products
Imports VelmeMex.TSystem.ComponentModel.Validations
Imports VelmeMex.WindowsForms
Imports VelmeMex.Localization.Attributes

Namespace Elements

''' <summary>
''' How the design water flow of a fan coil unit is found.
''' </summary>
Public Enum FCU_DesignWaterFlowMode
    ''' <summary>
    ''' From the model's rating at the project's heating water temperature and the fan speed.
    ''' </summary>
    FromModel = 0
    ''' <summary>
    ''' From the share of the room's heat load and the heating water temperature drop.
    ''' </summary>
    FromRoom = 1
    ''' <summary>
    ''' Ορίστηκε ελεύθερα από τον χρήστη.
    ''' </summary>
    ByUser = 2
End Enum

''' <summary>
''' Τερματική μονάδα ανεμιστήρα-στοιχείου (fan coil unit) in a room: it heats with hot water and
''' cools with chilled water. A unit for ceiling recess mounting with a plenum box is a ducted unit
''' with inlet and outlet air spigots.
''' </summary>
Public Class FanCoilUnit
    Inherits HeatEmitter
    Implements IValidatableObject, IHasCategoryHelp

#Region "Enums"

    ''' <summary>
    ''' Where the plenum box sizes of a ducted unit come from.
    ''' </summary>
    Public Enum FCU_PlenumDataSource
        FromModel = 0
        ByUser = 1
    End Enum

#End Region

#Region "Fields"

    Protected _GwDesignMode As New TInteger(0, "", "", , , 1, "", "", True, "Cat_FinalWaterFlow", SchemaInfo.PropType.LocStrPermanent, "")
    Protected _FanSpeed As New TInteger(CInt(FCUFanSpeed.None), "", "", , , 1, "", "", True, "Cat_Model", SchemaInfo.PropType.LocStrPermanent, "")
    Protected _HorizontalInstallation As New TBoolean(False, True, "", "", "Cat_Layout", SchemaInfo.PropType.DropDown, "YesNo")
    Protected _XAxisAngle As New TDouble(0, "°", "N1", -360D, 360D, 1D, , , , "Cat_Layout")
    Protected _ROOM_QN_PERCENT As New TDouble(100, "%", "N0", 0, 100, 1, "", "", True, "Cat_General")
    Protected _ROOM_QnCT_PERCENT As New TDouble(100, "%", "N0", 0, 100, 1, "", "", True, "Cat_General")
    Protected _Qmin As New TDouble(0, "Qmin", "N0", Decimal.MinValue, Decimal.MaxValue, 1, "", "", False, "Cat_Model", SchemaInfo.PropType.Calculated)

    Protected _PlenumInletDataSource As New TInteger(0, "", "", , , 1, "", "", True, "Cat_PlenumBox", SchemaInfo.PropType.LocStrPermanent, "")
    Protected _PlenumInletHeight As New TDouble(96.0, "H1", "N1", 0, Decimal.MaxValue, 1, "", "", True, "Cat_PlenumBox")
    Protected _SpigotInletDiameter As New TInteger(0, "", "", , , 1, "", "", True, "Cat_PlenumBox")
    Protected _NoOfSpigotsInlet As New TInteger(1, "", "N0", 0, 20, 1, "", "", True, "Cat_PlenumBox")
    Protected _SpigotInletDistance As New TDouble(200, "", "N0", 0, Decimal.MaxValue, 1, "", "", True, "Cat_PlenumBox")

    Protected _PlenumOutletDataSource As New TInteger(0, "", "", , , 1, "", "", True, "Cat_PlenumBox", SchemaInfo.PropType.LocStrPermanent, "")
    Protected _PlenumOutletHeight As New TDouble(96.0, "H2", "N1", 0, Decimal.MaxValue, 1, "", "", True, "Cat_PlenumBox")
    Protected _SpigotOutletDiameter As New TInteger(0, "", "", , , 1, "", "", True, "Cat_PlenumBox")
    Protected _NoOfSpigotsOutlet As New TInteger(1, "", "N0", 0, 20, 1, "", "", True, "Cat_PlenumBox")
    Protected _SpigotOutletDistance As New TDouble(200, "", "N0", 0, Decimal.MaxValue, 1, "", "", True, "Cat_PlenumBox")

#End Region

#Region "Construction"

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal Name As String, ByVal point As Point, ByVal angle As Double, ByVal elevation As Double,
                   ByVal ModelTable As FCUTable, ByVal Model As FCUModel, ByVal fFloor As Floor, ByVal room As Room, ByVal project As HeatingProject)
        MyBase.New(Name, point, angle, elevation, ModelTable, Model, fFloor, project)
        Me.Room = room
        If project IsNot Nothing Then
            thita_V = project.HeatingSettings.Thita_V_H_FCU
            thita_R = project.HeatingSettings.Thita_R_H_FCU
        End If
        Dim table = If(ModelTable, Model?.FCUTable)
        If table IsNot Nothing Then
            _PlenumInletHeight.Value = table.PlenumInletHeight
            _PlenumOutletHeight.Value = table.PlenumOutletHeight
            _SpigotInletDiameter.Value = CInt(table.PlenumSpigotDiameter)
            _SpigotOutletDiameter.Value = CInt(table.PlenumSpigotDiameter)
        End If
        If Model IsNot Nothing Then
            _NoOfSpigotsInlet.Value = Model.NoOfSpigotsInlet
            _SpigotInletDistance.Value = Model.SpigotInletDistance
            _NoOfSpigotsOutlet.Value = Model.NoOfSpigotsOutlet
            _SpigotOutletDistance.Value = Model.SpigotOutletDistance
        End If
        Me.UpdateGeometry()
    End Sub

#End Region

#Region "Model"

    Public Property ModelTable() As FCUTable
        Get
            Return CType(MyBase.ProductTable, FCUTable)
        End Get
        Set(ByVal value As FCUTable)
            MyBase.ProductTable = value
        End Set
    End Property

    Public Property Model() As FCUModel
        Get
            Return CType(MyBase.ProductModel, FCUModel)
        End Get
        Set(ByVal value As FCUModel)
            ProductModel = value
        End Set
    End Property

    ''' <summary>
    ''' A ceiling recess unit with a plenum box.
    ''' </summary>
    Public ReadOnly Property IsDuctedUnit As Boolean
        Get
            Return If(ModelTable?.IsDuctedUnit, False)
        End Get
    End Property

    Public Property FanSpeed As FCUFanSpeed
        Get
            Return CType(_FanSpeed.Value, FCUFanSpeed)
        End Get
        Set(value As FCUFanSpeed)
            _FanSpeed.Value = CInt(value)
        End Set
    End Property

    Public Property HorizontalInstallation As Boolean
        Get
            Return _HorizontalInstallation.Value
        End Get
        Set(value As Boolean)
            _HorizontalInstallation.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Turn of a ducted unit about its own axis [°].
    ''' </summary>
    Public Property XAxisAngle As Double
        Get
            Return _XAxisAngle.Value
        End Get
        Set(value As Double)
            _XAxisAngle.Value = value
        End Set
    End Property

    <PropertyCategory("Model")>
    Public ReadOnly Property Weight As Double
        Get
            Return If(Model?.KG, 0)
        End Get
    End Property

#End Region

#Region "Plenum box"

    Public Property PlenumInletDataSource As FCU_PlenumDataSource
        Get
            Return CType(_PlenumInletDataSource.Value, FCU_PlenumDataSource)
        End Get
        Set(value As FCU_PlenumDataSource)
            _PlenumInletDataSource.Value = CInt(value)
        End Set
    End Property

    ''' <summary>
    ''' Height of the inlet plenum box [mm]; the table's unless the user gave his own.
    ''' </summary>
    Public Property PlenumInletHeight As Double
        Get
            If PlenumInletDataSource = FCU_PlenumDataSource.ByUser OrElse ModelTable Is Nothing Then Return _PlenumInletHeight.Value
            Return ModelTable.PlenumInletHeight
        End Get
        Set(value As Double)
            _PlenumInletHeight.Value = value
        End Set
    End Property

    Public Property SpigotInletDiameter As ModelConnection.Alum_Spiral_OD
        Get
            If PlenumInletDataSource = FCU_PlenumDataSource.ByUser OrElse ModelTable Is Nothing Then Return CType(_SpigotInletDiameter.Value, ModelConnection.Alum_Spiral_OD)
            Return ModelTable.PlenumSpigotDiameter
        End Get
        Set(value As ModelConnection.Alum_Spiral_OD)
            _SpigotInletDiameter.Value = CInt(value)
        End Set
    End Property

    Public Property NoOfSpigotsInlet As Integer
        Get
            If PlenumInletDataSource = FCU_PlenumDataSource.ByUser OrElse Model Is Nothing Then Return _NoOfSpigotsInlet.Value
            Return Model.NoOfSpigotsInlet
        End Get
        Set(value As Integer)
            _NoOfSpigotsInlet.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Axis distance of the inlet spigots [mm].
    ''' </summary>
    Public Property SpigotInletDistance As Double
        Get
            If PlenumInletDataSource = FCU_PlenumDataSource.ByUser OrElse Model Is Nothing Then Return _SpigotInletDistance.Value
            Return Model.SpigotInletDistance
        End Get
        Set(value As Double)
            _SpigotInletDistance.Value = value
        End Set
    End Property

    Public Property PlenumOutletDataSource As FCU_PlenumDataSource
        Get
            Return CType(_PlenumOutletDataSource.Value, FCU_PlenumDataSource)
        End Get
        Set(value As FCU_PlenumDataSource)
            _PlenumOutletDataSource.Value = CInt(value)
        End Set
    End Property

    Public Property PlenumOutletHeight As Double
        Get
            If PlenumOutletDataSource = FCU_PlenumDataSource.ByUser OrElse ModelTable Is Nothing Then Return _PlenumOutletHeight.Value
            Return ModelTable.PlenumOutletHeight
        End Get
        Set(value As Double)
            _PlenumOutletHeight.Value = value
        End Set
    End Property

    Public Property SpigotOutletDiameter As ModelConnection.Alum_Spiral_OD
        Get
            If PlenumOutletDataSource = FCU_PlenumDataSource.ByUser OrElse ModelTable Is Nothing Then Return CType(_SpigotOutletDiameter.Value, ModelConnection.Alum_Spiral_OD)
            Return ModelTable.PlenumSpigotDiameter
        End Get
        Set(value As ModelConnection.Alum_Spiral_OD)
            _SpigotOutletDiameter.Value = CInt(value)
        End Set
    End Property

    Public Property NoOfSpigotsOutlet As Integer
        Get
            If PlenumOutletDataSource = FCU_PlenumDataSource.ByUser OrElse Model Is Nothing Then Return _NoOfSpigotsOutlet.Value
            Return Model.NoOfSpigotsOutlet
        End Get
        Set(value As Integer)
            _NoOfSpigotsOutlet.Value = value
        End Set
    End Property

    Public Property SpigotOutletDistance As Double
        Get
            If PlenumOutletDataSource = FCU_PlenumDataSource.ByUser OrElse Model Is Nothing Then Return _SpigotOutletDistance.Value
            Return Model.SpigotOutletDistance
        End Get
        Set(value As Double)
            _SpigotOutletDistance.Value = value
        End Set
    End Property

    ''' <summary>
    ''' The return air spigots of a ducted unit, placed on the drawing; empty for other units.
    ''' </summary>
    Public ReadOnly Property ConnectionInletSpigots As List(Of ConnectionPort)
        Get
            If Not IsDuctedUnit OrElse Model Is Nothing Then Return New List(Of ConnectionPort)
            Return Model.ConnectionInletSpigots(ModelTable.PlenumInletColor, Me).Select(Function(p) p.GetNewTransformed(TransfMatr3D(False))).ToList
        End Get
    End Property

    ''' <summary>
    ''' The supply air spigots of a ducted unit, placed on the drawing; empty for other units.
    ''' </summary>
    Public ReadOnly Property ConnectionOutletSpigots As List(Of ConnectionPort)
        Get
            If Not IsDuctedUnit OrElse Model Is Nothing Then Return New List(Of ConnectionPort)
            Return Model.ConnectionOutletSpigots(ModelTable.PlenumOutletColor, Me).Select(Function(p) p.GetNewTransformed(TransfMatr3D(False))).ToList
        End Get
    End Property

    ''' <summary>
    ''' Besides its water ports, a ducted unit offers its air spigots as single points, where
    ''' flexible ducts join it; a spigot is connected when a duct names it as its end port.
    ''' </summary>
    Public Overrides Function GetConnectionPoints(status As ConnectionPoint.Status, pairing As ConnectionPoint.Pairing) As IEnumerable(Of ConnectionPoint)
        Dim points = MyBase.GetConnectionPoints(status, pairing)
        If pairing <> ConnectionPoint.Pairing.Single OrElse Not IsDuctedUnit Then Return points
        Dim ducts = ConnectedPipes
        Dim isJoined = Function(s As ConnectionPort) ducts.Any(Function(p) (p.FromElement Is Me AndAlso p.FromElementConnectionPortName = s.Name) OrElse
                                                                (p.ToElement Is Me AndAlso p.ToElementConnectionPortName = s.Name))
        Dim spigots = From s In ConnectionInletSpigots.Concat(ConnectionOutletSpigots)
                      Let joined = isJoined(s)
                      Where status = ConnectionPoint.Status.Indifferent OrElse joined = (status = ConnectionPoint.Status.Connected)
                      Select New ConnectionPoint(s, Me, -Floor.Elevation) With {.IsConnected = joined}
        Return points.Concat(spigots).ToList
    End Function

    <PropertyCategory("Fan")>
    Public ReadOnly Property FanAirFlow As String
        Get
            Return If(Model?.GetFanAirFlow(FanSpeed, Project.Units.Unit_AirFlowRate), "-")
        End Get
    End Property

    <PropertyCategory("Fan")>
    Public ReadOnly Property SoundPressureLevel As String
        Get
            Return If(Model?.GetSoundPressureLevel(FanSpeed), "-")
        End Get
    End Property

    <PropertyCategory("Fan")>
    Public ReadOnly Property SoundPowerLevel As String
        Get
            Return If(Model?.GetSoundPowerLevel(FanSpeed), "-")
        End Get
    End Property

    ''' <summary>
    ''' The unit's air flow at its fan speed (the highest when no speed is set).
    ''' </summary>
    Private ReadOnly Property AirFlow As Double
        Get
            If Model Is Nothing Then Return 0
            Select Case FanSpeed
                Case FCUFanSpeed.Low : Return Model.Air_Flow1
                Case FCUFanSpeed.Medium : Return Model.Air_Flow2
                Case Else : Return Model.Air_Flow3
            End Select
        End Get
    End Property

    ''' <summary>
    ''' The ducts joining the unit to diffusers of the given operation.
    ''' </summary>
    Private Function AirDucts(operation As DiffuserOperation) As List(Of ConnectionPipe)
        If Building Is Nothing Then Return New List(Of ConnectionPipe)
        Return Building.Elements.OfType(Of ConnectionPipe).Where(
            Function(p) (p.FromElement Is Me AndAlso p.ToAirDiffuser?.Operation = operation) OrElse
                        (p.ToElement Is Me AndAlso p.FromAirDiffuser?.Operation = operation)).ToList
    End Function

    Private Function ConnectedDiffuser(operation As DiffuserOperation) As AirDiffuser
        Dim duct = AirDucts(operation).FirstOrDefault
        If duct Is Nothing Then Return Nothing
        Return If(duct.FromElement Is Me, duct.ToAirDiffuser, duct.FromAirDiffuser)
    End Function

    ''' <summary>
    ''' The return air diffuser a duct joins to the unit's inlet, or Nothing.
    ''' </summary>
    <PropertyCategory("PlenumBox")>
    Public ReadOnly Property ConnectedToReturnAirDiffuser As AirDiffuser
        Get
            Return ConnectedDiffuser(DiffuserOperation.ReturnAir)
        End Get
    End Property

    ''' <summary>
    ''' The supply air diffuser a duct joins to the unit's outlet, or Nothing.
    ''' </summary>
    <PropertyCategory("PlenumBox")>
    Public ReadOnly Property ConnectedToSupplyAirDiffuser As AirDiffuser
        Get
            Return ConnectedDiffuser(DiffuserOperation.SupplyAir)
        End Get
    End Property

    ''' <summary>
    ''' The air pressure drops of the diffusers (their model's at the unit's air flow) and of the
    ''' flexible ducts (their length by the project's flexible duct friction loss).
    ''' </summary>
    <PropertyCategory("AirPressureDrop")>
    Public ReadOnly Property DpAir_ReturnDiffuser As Double
        Get
            Return If(ConnectedToReturnAirDiffuser?.Model?.GetDptByInterpolation(AirFlow), 0)
        End Get
    End Property

    <PropertyCategory("AirPressureDrop")>
    Public ReadOnly Property DpAir_ReturnDuct As Double
        Get
            Return AirDucts(DiffuserOperation.ReturnAir).Sum(Function(p) p.Length) * Project.PipeSettings.FlexibleDuctAirFrictionLoss
        End Get
    End Property

    <PropertyCategory("AirPressureDrop")>
    Public ReadOnly Property DpAir_SupplyDiffuser As Double
        Get
            Return If(ConnectedToSupplyAirDiffuser?.Model?.GetDptByInterpolation(AirFlow), 0)
        End Get
    End Property

    <PropertyCategory("AirPressureDrop")>
    Public ReadOnly Property DpAir_SupplyDuct As Double
        Get
            Return AirDucts(DiffuserOperation.SupplyAir).Sum(Function(p) p.Length) * Project.PipeSettings.FlexibleDuctAirFrictionLoss
        End Get
    End Property

    <PropertyCategory("AirPressureDrop")>
    Public ReadOnly Property DpAir_Total As Double
        Get
            Return DpAir_ReturnDiffuser + DpAir_ReturnDuct + DpAir_SupplyDiffuser + DpAir_SupplyDuct
        End Get
    End Property

    ''' <summary>
    ''' The external static pressure the fan must give: the air side's total pressure drop.
    ''' </summary>
    <PropertyCategory("AirPressureDrop")>
    Public ReadOnly Property FanStaticPressure As Double
        Get
            Return DpAir_Total
        End Get
    End Property

#End Region

#Region "Heating and cooling"

    Public Property GwDesignMode As FCU_DesignWaterFlowMode
        Get
            Return CType(_GwDesignMode.Value, FCU_DesignWaterFlowMode)
        End Get
        Set(value As FCU_DesignWaterFlowMode)
            _GwDesignMode.Value = CInt(value)
        End Set
    End Property

    ''' <summary>
    ''' Share of the room's heat load the unit covers [%].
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
    ''' Share of the room's total cooling load the unit covers [%].
    ''' </summary>
    Public Property ROOM_QnCT_PERCENT As Double
        Get
            Return _ROOM_QnCT_PERCENT.Value
        End Get
        Set(value As Double)
            _ROOM_QnCT_PERCENT.Value = value
        End Set
    End Property

    <PropertyCategory("General")>
    Public ReadOnly Property RoomQnCT As Double
        Get
            Return If(Room?.QnCT, 0)
        End Get
    End Property

    Public Property Qmin As Double
        Get
            Return _Qmin.Value
        End Get
        Set(value As Double)
            _Qmin.Value = value
        End Set
    End Property

    <PropertyCategory("Heating")>
    Public ReadOnly Property HeatingWaterTemperature As Double
        Get
            Return Project.HeatingSettings.Thita_V_H_FCU
        End Get
    End Property

    <PropertyCategory("Cooling")>
    Public ReadOnly Property CoolingWaterTemperature As Double
        Get
            Return Project.HeatingSettings.Thita_V_C_FCU
        End Get
    End Property

    ''' <summary>
    ''' The heating output at the project's heating water temperature and the unit's fan speed
    ''' [W].
    ''' </summary>
    Public ReadOnly Property Pc_H As Double
        Get
            Return If(Model?.GetQHc(FanSpeed, HeatingWaterTemperature), 0)
        End Get
    End Property

    ''' <summary>
    ''' The heating output at the highest fan speed [W].
    ''' </summary>
    Public ReadOnly Property Pc_H_max As Double
        Get
            Return If(Model?.GetPc_H_max(HeatingWaterTemperature), 0)
        End Get
    End Property

    <PropertyCategory("Heating")>
    Public ReadOnly Property PcHText As String
        Get
            Return $"{Pc_H:N0} {UnitW}"
        End Get
    End Property

    ''' <summary>
    ''' The total cooling output at the project's chilled water temperature [W].
    ''' </summary>
    <PropertyCategory("Cooling")>
    Public ReadOnly Property QnCT As Double
        Get
            Return If(Model?.GetPc_CT(FanSpeed, CoolingWaterTemperature), 0)
        End Get
    End Property

    ''' <summary>
    ''' The sensible cooling output at the project's chilled water temperature [W].
    ''' </summary>
    <PropertyCategory("Cooling")>
    Public ReadOnly Property QnCS As Double
        Get
            Return If(Model?.GetPc_CS(FanSpeed, CoolingWaterTemperature), 0)
        End Get
    End Property

    ''' <summary>
    ''' The water flow the model's rating gives in heating, in the circuit flow unit.
    ''' </summary>
    <PropertyCategory("Heating")>
    Public ReadOnly Property Gwc_H_FromModel As Double
        Get
            Return If(Model?.GetGwc_H(FanSpeed, HeatingWaterTemperature, Project.Units), 0)
        End Get
    End Property

    ''' <summary>
    ''' The water flow that carries the unit's share of the room's heat load at the heating water
    ''' temperature drop, in the circuit flow unit.
    ''' </summary>
    <PropertyCategory("General")>
    Public ReadOnly Property Gwc_H_FromRoom As Double
        Get
            Dim sigmaH = Project.HeatingSettings.Sigma_H_FCU
            If sigmaH <= 0 Then Return 0
            Dim g = Piping.Calculations.Hydraulics.FindWaterFlowRate(ROOM_QN_PERCENT / 100 * RoomQN, sigmaH)
            Return Units.UnitConverter.Convert(g, 2401, Project.Units.Unit_CircuitWaterFlowRate)
        End Get
    End Property

    ''' <summary>
    ''' The project's heating water temperature drop of the fan coil units [K].
    ''' </summary>
    <PropertyCategory("General")>
    Public ReadOnly Property Sigma_H As Double
        Get
            Return Project.HeatingSettings.Sigma_H_FCU
        End Get
    End Property

    ''' <summary>
    ''' The project's chilled water temperature rise of the fan coil units [K].
    ''' </summary>
    <PropertyCategory("General")>
    Public ReadOnly Property Sigma_C As Double
        Get
            Return Project.HeatingSettings.Sigma_C_FCU
        End Get
    End Property

    <PropertyCategory("General")>
    Public ReadOnly Property RoomQnCS As Double
        Get
            Return If(Room?.QnCS, 0)
        End Get
    End Property

    ''' <summary>
    ''' The water flow that carries the unit's share of the room's total cooling load at the
    ''' chilled water temperature rise, in the circuit flow unit.
    ''' </summary>
    <PropertyCategory("General")>
    Public ReadOnly Property Gwc_C_FromRoom As Double
        Get
            If Sigma_C <= 0 Then Return 0
            Dim g = Piping.Calculations.Hydraulics.FindWaterFlowRate(ROOM_QnCT_PERCENT / 100 * RoomQnCT, Sigma_C)
            Return Units.UnitConverter.Convert(g, 2401, Project.Units.Unit_CircuitWaterFlowRate)
        End Get
    End Property

    ''' <summary>
    ''' The water flow the model's rating gives in cooling, in the circuit flow unit.
    ''' </summary>
    <PropertyCategory("Cooling")>
    Public ReadOnly Property Gwc_C_FromModel As Double
        Get
            Return If(Model?.GetGwc_C(FanSpeed, CoolingWaterTemperature, Project.Units), 0)
        End Get
    End Property

    <PropertyCategory("Cooling")>
    Public ReadOnly Property Pc_CTText As String
        Get
            Return $"{QnCT:N0} {UnitW}"
        End Get
    End Property

    <PropertyCategory("Cooling")>
    Public ReadOnly Property Pc_CSText As String
        Get
            Return $"{QnCS:N0} {UnitW}"
        End Get
    End Property

    ''' <summary>
    ''' The water flow: the user's value, the room's or the model's, as GwDesignMode says.
    ''' </summary>
    Public Overrides Property G() As Double
        Get
            Select Case GwDesignMode
                Case FCU_DesignWaterFlowMode.ByUser : Return _G_User.Value
                Case FCU_DesignWaterFlowMode.FromRoom : Return Gwc_H_FromRoom
                Case Else : Return Gwc_H_FromModel
            End Select
        End Get
        Set(ByVal value As Double)
            If GwDesignMode = FCU_DesignWaterFlowMode.ByUser Then _G_User.Value = value Else _G.Value = value
        End Set
    End Property

    ''' <summary>
    ''' The water pressure drop of the coil in heating [kPa].
    ''' </summary>
    <PropertyCategory("Heating")>
    Public ReadOnly Property Dpwc_H As Double
        Get
            Return If(Model?.GetDpwc_H(FanSpeed, HeatingWaterTemperature), 0)
        End Get
    End Property

    <PropertyCategory("Cooling")>
    Public ReadOnly Property Dpwc_C As Double
        Get
            Return If(Model?.GetDpwc_C(FanSpeed, CoolingWaterTemperature), 0)
        End Get
    End Property

    <PropertyCategory("Calculations")>
    Public Overrides ReadOnly Property PD_without_valves As Double
        Get
            Return Units.UnitConverter.Convert(Dpwc_H, VelmeMex.Units.WaterPressureDrop.kPa, Project.Units.Unit_WaterPressureDrop)
        End Get
    End Property

    <PropertyCategory("RatedCooling")>
    Public ReadOnly Property Pn_CT_7_12 As String
        Get
            Return If(Model?.getPn_CT_7_12(FanSpeed, Project.Units.Unit_Power), "-")
        End Get
    End Property

    <PropertyCategory("RatedCooling")>
    Public ReadOnly Property Pn_CS_7_12 As String
        Get
            Return If(Model?.GetPn_CS_7_12(FanSpeed, Project.Units.Unit_Power), "-")
        End Get
    End Property

    ''' <summary>
    ''' The rated water flows at the fan speed, in the circuit flow unit, and the rated water
    ''' pressure drops [kPa].
    ''' </summary>
    <PropertyCategory("RatedCooling")>
    Public ReadOnly Property Gwn_C_7_12 As Double
        Get
            Return If(Model?.GetGwn_C_7_12_ConvertToCircuitFlowRate(FanSpeed, Project.Units), 0)
        End Get
    End Property

    <PropertyCategory("RatedCooling")>
    Public ReadOnly Property Dpn_C_7_12 As Double
        Get
            Return If(Model?.GetDpn_C_7_12(FanSpeed), 0)
        End Get
    End Property

    <PropertyCategory("RatedHeating_50_45")>
    Public ReadOnly Property Gwn_H_50_45 As Double
        Get
            Return If(Model?.GetGwn_H_50_45_ConvertToCircuitFlowRate(FanSpeed, Project.Units), 0)
        End Get
    End Property

    <PropertyCategory("RatedHeating_50_45")>
    Public ReadOnly Property Dpn_H_50_45 As Double
        Get
            Return If(Model?.GetDpn_H_50_45(FanSpeed), 0)
        End Get
    End Property

    <PropertyCategory("RatedHeating_70_60")>
    Public ReadOnly Property Gwn_H_70_60 As Double
        Get
            Return If(Model?.GetGwn_H_70_60_ConvertToCircuitFlowRate(FanSpeed, Project.Units), 0)
        End Get
    End Property

    <PropertyCategory("RatedHeating_70_60")>
    Public ReadOnly Property Dpn_H_70_60 As Double
        Get
            Return If(Model?.GetDpn_H_70_60(FanSpeed), 0)
        End Get
    End Property

    <PropertyCategory("RatedHeating_70_60")>
    Public ReadOnly Property Pn_H_70_60 As String
        Get
            Return If(Model?.GetPn_H_70_60(FanSpeed, Project.Units.Unit_Power), "-")
        End Get
    End Property

    <PropertyCategory("RatedHeating_50_45")>
    Public ReadOnly Property Pn_H_50_45 As String
        Get
            Return If(Model?.GetPn_H_50_45(FanSpeed, Project.Units.Unit_Power), "-")
        End Get
    End Property

    Public ReadOnly Property Pn_H_70_60_Legend As String
        Get
            Return $"Pn(70/60) = {Pn_H_70_60}"
        End Get
    End Property

    Public ReadOnly Property Pn_H_50_45_Legend As String
        Get
            Return $"Pn(50/45) = {Pn_H_50_45}"
        End Get
    End Property

    ''' <summary>
    ''' Qmin from the room's share (or the model's output outside a room); with automatic sizing
    ''' the smallest model of the table whose heating output at the fan speed covers Qmin and, in
    ''' a room with a cooling load, whose total cooling output covers its cooling share.
    ''' </summary>
    Public Overrides Sub SizeModel()
        If Room IsNot Nothing Then
            Qmin = ROOM_QN_PERCENT / 100 * RoomQN
        Else
            Qmin = Pc_H_max
        End If
        If ModelSizing <> Sizing.Auto OrElse ModelTable Is Nothing OrElse ModelTable.Models.Count = 0 Then Exit Sub
        Dim qc = ROOM_QnCT_PERCENT / 100 * RoomQnCT
        Dim models = ModelTable.Models.Cast(Of FCUModel).OrderBy(Function(m) m.GetQHc(FanSpeed, HeatingWaterTemperature)).ToList
        Dim chosen = models.FirstOrDefault(Function(m) m.GetQHc(FanSpeed, HeatingWaterTemperature) >= Qmin AndAlso
                                                      (qc <= 0 OrElse m.GetPc_CT(FanSpeed, CoolingWaterTemperature) >= qc))
        If chosen Is Nothing Then chosen = models.Last
        If chosen IsNot Model Then _Model.Obj = chosen
    End Sub

    Public Overrides Sub Calculate()
        SizeModel()
    End Sub

#End Region

#Region "Legend, grid, validation"

    ''' <summary>
    ''' The lines follow the project's fan coil legend settings.
    ''' </summary>
    Public Overrides ReadOnly Property LegendContents As List(Of String)
        Get
            Dim lines As New List(Of String)
            Dim s = Project.HeatingSettings
            If s.FCULegendAddModelName Then lines.Add(ModelName)
            If s.FCULegendAddModelDimensions Then lines.Add(ModelDimensions)
            If s.FCULegendAddRatedHeatingCapacity Then lines.Add(Pn_H_70_60_Legend)
            lines.Add(GText)
            Return lines
        End Get
    End Property

    Public Overrides ReadOnly Property LegendLines As Integer
        Get
            Return System.Math.Max(1, LegendContents.Count)
        End Get
    End Property

    Public Overrides Property Visible3D As Boolean
        Get
            Return MyBase.Visible3D AndAlso (Project Is Nothing OrElse Project.ViewSettings.ViewFCUs)
        End Get
        Set(value As Boolean)
            MyBase.Visible3D = value
        End Set
    End Property

    Public Shared ReadOnly Property GridVisibleColumns() As String()
        Get
            Return New String() {"Name", "FlatName", "RoomName", "RoomQN", "ROOM_QN_PERCENT", "RoomQnCT", "ROOM_QnCT_PERCENT", "CONNECTION_PIPE",
                                 "ModelBrandName", "ModelSeriesName", "ModelTable.Name", "Model.Name", "ModelSizing", "ModelDimensions",
                                 "FanSpeed", "Pn_H_70_60", "Pn_H_50_45", "HeatingWaterTemperature", "PcHText", "Qmin", "G", "Dpwc_H",
                                 "CoolingWaterTemperature", "QnCT", "QnCS", "PD_without_valves", "Sum_Dp_TA", "Dp_total",
                                 "Point.X", "Point.Y", "Elevation", "Angle"}
        End Get
    End Property

    Public ReadOnly Property CategoryHelpTopic(ByVal category As String) As String Implements IHasCategoryHelp.CategoryHelpTopic
        Get
            Dim topics As New Dictionary(Of String, String) From {
                {"Cat_General", "basic-data"},
                {"Cat_FinalWaterFlow", "final_water_flow"},
                {"Cat_Model", "model"},
                {"Cat_PlenumBox", "plenum-box"},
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
            ValidationResult.Validation("PcHText").WarnWhen(Function() Me.Model IsNot Nothing AndAlso Me.Pc_H < Me.Qmin).WithWarnMessage("Pc < Qmin").NotifyOnPass)
    End Function

#End Region

#Region "Drawing"

    Protected Overrides ReadOnly Property ConnectionPortInletOnModel As ConnectionPort
        Get
            Dim port = Model?.ConnectionPortInlet()
            If port Is Nothing Then Return Nothing
            Dim result = port.GetNewTransformed(Me.TransfMatr3D(False))
            result.Name = $"{Me.Name} Inlet"
            Return result
        End Get
    End Property

    Protected Overrides ReadOnly Property ConnectionPortOutletOnModel As ConnectionPort
        Get
            Dim port = Model?.ConnectionPortOutlet()
            If port Is Nothing Then Return Nothing
            Dim result = port.GetNewTransformed(Me.TransfMatr3D(False))
            result.Name = $"{Me.Name} Outlet"
            Return result
        End Get
    End Property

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

    Public Overrides ReadOnly Property RiserBlockDWG As String
        Get
            Return "_fancoil.dwg"
        End Get
    End Property

#End Region

End Class

End Namespace
