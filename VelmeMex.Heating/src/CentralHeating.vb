' Holds one project's central-heating settings in a single serializable object. The settings are
' design temperatures for outside, room, ground and other zones, V and R temperature pairs for the
' RAD, UF and FCU groups, default heights, legend switches for each equipment type, the chosen
' heat-load standard with its settings objects, and a few report strings and file names. Most
' public properties are thin pass-throughs to ReadOnly wrapper fields (TDoubleU, TDouble,
' TInteger, TBoolean, TString, TColor), so each wrapper instance lives as long as the object and
' only its value changes. Two computed properties derive fan-coil spreads from the stored V and R
' values on every read. No call order is required; the guid identifies the instance through the
' ISerializable contract, and the Project reference stays Nothing until assigned.
Imports VelmeMex.CrossDomain.Products
Imports VelmeMex.DataTypes

Public Class CentralHeating
    Implements VelmeMex.DataTypes.ISerializable
    ''' <summary>
    ''' Each new instance gets a fresh identifier when it is constructed. The public setter can
    ''' overwrite it, so code that rebuilds an object can give it an earlier identifier.
    ''' </summary>
    Protected _guid As Guid = Guid.NewGuid
    ''' <summary>
    ''' Declared as Object but written only through the HeatingProject-typed setter, so the getter's
    ''' implicit conversion back to HeatingProject matches what was stored. That implicit narrowing
    ''' compiles only with Option Strict off.
    ''' </summary>
    Private _Project As Object

    ''' <summary>
    ''' Computes the heating load on a per room basis
    ''' </summary>
    Public Enum RoomCalculationMode
        ''' <summary>
        ''' Underlying values follow declaration order: FromRoomSurfaces is 0 and Manually is 1.
        ''' </summary>
        FromRoomSurfaces
        Manually
    End Enum

    ''' <summary>
    ''' Values are 0, 1 and 2 in declaration order. ObjectLegendEnum keeps the choice as an integer
    ''' and starts at 2, which is PerObjectCase.
    ''' </summary>
    Public Enum ProjectShowObjectsLegend
        NoneObject
        ToAllObjects
        PerObjectCase
    End Enum

    ''' <summary>
    ''' Members take 0, 1 and 2 by declaration order, so None is 2, not 0, and a zero-initialised
    ''' value of this type means Hours.
    ''' </summary>
    Public Enum CostKCalMeter
        Hours
        Calories
        None
    End Enum


    ''' <summary>
    ''' The standard to follow for heat load calculation Current supported
    ''' </summary>
    Public Enum HeatLoadCalculationStandard
        DIN4701
        EN12831
    End Enum


#Region "THITA_R_FCU"
    ''' <summary>
    ''' Built once per instance by SchemaInfo.GetSchemaInfo with "N1", Decimal.MinValue,
    ''' Decimal.MaxValue and PropType.Calculated. Sigma_H_FCU below is likewise computed rather than
    ''' stored.
    ''' </summary>
    Public ReadOnly _Sigma_H_FCUSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "N1", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "", SchemaInfo.PropType.Calculated, False, "")
    ''' <summary>
    ''' Unlike the ReadOnly schema beside it, this public code number can be reassigned by any
    ''' caller.
    ''' </summary>
    Public _Sigma_H_FCUUnit As Integer = 2301
#End Region

#Region "THITA_R_FCU"
    ''' <summary>
    ''' Same construction as the heating schema above, paired with the cooling spread Sigma_C_FCU.
    ''' </summary>
    Public ReadOnly _Sigma_C_FCUSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "N1", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "", SchemaInfo.PropType.Calculated, False, "")
    Public _Sigma_C_FCUUnit As Integer = 2301
#End Region

#Region "Properties"
    ''' <summary>
    ''' The property type is narrower than the Object backing field; see _Project for how the two
    ''' are kept consistent.
    ''' </summary>
    Public Property Project As HeatingProject
        Get
            Return _Project
        End Get
        Set(ByVal Value As HeatingProject)
            _Project = Value
        End Set
    End Property

    ''' <summary>
    ''' Implements the interface member directly, so code that only sees
    ''' VelmeMex.DataTypes.ISerializable reads and writes the same _guid as this property.
    ''' </summary>
    Public Property guid As Guid Implements VelmeMex.DataTypes.ISerializable.guid
        Get
            Return _guid
        End Get
        Set(ByVal Value As Guid)
            _guid = Value
        End Set
    End Property


    ''' <summary>
    ''' Created together with the object, so it is not Nothing after construction unless a caller
    ''' assigns Nothing.
    ''' </summary>
    Public Property OnePipeSettings As New OnePipeSettings

    ''' <summary>
    ''' Each temperature property reads and writes through its wrapper's Value, so any handling
    ''' TDoubleU applies on assignment also applies here. The property itself adds no checks and
    ''' caches nothing.
    ''' </summary>
    Property THITA_e As Double
        Get
            Return _THITA_e.Value()
        End Get
        Set(ByVal Value As Double)
            _THITA_e.Value() = Value
        End Set
    End Property

    ''' <summary>
    ''' 1 / 10 is floating-point division in VB, so the wrapper receives 0.1, not 0; the same holds
    ''' for every fractional argument in this class. The trailing True after four skipped optional
    ''' parameters sets one more wrapper option, which _THITA_i, _THITA_g and _THITA_u leave at its
    ''' default.
    ''' </summary>
    Readonly _THITA_e As New TDoubleU(0, ETYPE.Temperature, "θe", "N1", -400, 400, 1 / 10, "T_AIR_OUT", , , , , True)

    Property THITA_i As Double
        Get
            Return _THITA_i.Value()
        End Get
        Set(ByVal Value As Double)
            _THITA_i.Value() = Value
        End Set
    End Property

    ''' <summary>
    ''' Shares the numeric arguments after the label with _THITA_e; only the first argument, the
    ''' label and the key string differ, and the trailing True is absent.
    ''' </summary>
    Readonly _THITA_i As New TDoubleU(20, ETYPE.Temperature, "θint,i", "N1", -400, 400, 1 / 10, "T_AIR_ROOM")

    Property THITA_g As Double
        Get
            Return _THITA_g.Value()
        End Get
        Set(ByVal Value As Double)
            _THITA_g.Value() = Value
        End Set
    End Property

    Readonly _THITA_g As New TDoubleU(15, ETYPE.Temperature, "θg", "N1", -400, 400, 1 / 10, "T_GROUND")

    Property THITA_u As Double
        Get
            Return _THITA_u.Value()
        End Get
        Set(ByVal Value As Double)
            _THITA_u.Value() = Value
        End Set
    End Property


    Readonly _THITA_u As New TDoubleU(10, ETYPE.Temperature, "θu", "N1", -400, 400, 1 / 10, "T_AIR_NOHE")

    ''' <summary>
    ''' Air Temperature Outside  of volume for res 12831 Standard
    ''' </summary>
    Property THITA_me As Double
        Get
            Return _THITA_me.Value()
        End Get
        Set(ByVal Value As Double)
            _THITA_me.Value() = Value
        End Set
    End Property


    Readonly _THITA_me As New TDoubleU(15, ETYPE.Temperature, "θm,e", "N1", -400, 400, 1 / 10, "EN12831_MEAN_OUTSIDE_TEMPERATURE", , , , , True)

    ''' <summary>
    ''' The RAD suffix appears only on the property names, while the backing fields are _THITA_V and
    ''' _THITA_R. Renaming either side must keep each pair linked.
    ''' </summary>
    Property Thita_V_RAD As Double
        Get
            Return _THITA_V.Value()
        End Get
        Set(ByVal Value As Double)
            _THITA_V.Value() = Value
        End Set
    End Property

    ''' <summary>
    ''' Unlike the zone temperatures above, no label or key string is passed here, and the last
    ''' numeric argument is 1 rather than 1 / 10.
    ''' </summary>
    Readonly _THITA_V As New TDoubleU(85, ETYPE.Temperature, "", "N1", -400, 400, 1)


    Property Thita_R_RAD As Double
        Get
            Return _THITA_R.Value()
        End Get
        Set(ByVal Value As Double)
            _THITA_R.Value() = Value
        End Set
    End Property

    Readonly _THITA_R As New TDoubleU(70, ETYPE.Temperature, "", "N1", -400, 400, 1)


#Region "Graphic Legend"
    ''' <summary>
    ''' Every radiator legend flag is constructed with Value:=True and serialize:=True, so all five
    ''' radiator items are switched on for a new object.
    ''' </summary>
    Readonly _RadiatorLegendAddModelName As New TBoolean(Value:=True, serialize:=True)


    Public Property RadiatorLegendAddModelName As Boolean
        Get
            Return _RadiatorLegendAddModelName.Value()
        End Get
        Set(ByVal Value As Boolean)
            _RadiatorLegendAddModelName.Value() = Value
        End Set
    End Property

    Readonly _RadiatorLegendAddModelDimensions As New TBoolean(Value:=True, serialize:=True)


    Public Property RadiatorLegendAddModelDimensions As Boolean
        Get
            Return _RadiatorLegendAddModelDimensions.Value()
        End Get
        Set(ByVal Value As Boolean)
            _RadiatorLegendAddModelDimensions.Value() = Value
        End Set
    End Property

    Readonly _RadiatorLegendAddRatedHeatingCapacity As New TBoolean(Value:=True, serialize:=True)

    Public Property RadiatorLegendAddRatedHeatingCapacity As Boolean
        Get
            Return _RadiatorLegendAddRatedHeatingCapacity.Value()
        End Get
        Set(ByVal Value As Boolean)
            _RadiatorLegendAddRatedHeatingCapacity.Value() = Value
        End Set
    End Property

    Readonly _RadiatorLegendAddCalculatedHeatingCapacity As New TBoolean(Value:=True, serialize:=True)

    Public Property RadiatorLegendAddCalculatedHeatingCapacity As Boolean
        Get
            Return _RadiatorLegendAddCalculatedHeatingCapacity.Value()
        End Get
        Set(ByVal Value As Boolean)
            _RadiatorLegendAddCalculatedHeatingCapacity.Value() = Value
        End Set
    End Property

    Readonly _RadiatorLegendAddWaterFlowRate As New TBoolean(Value:=True, serialize:=True)

    Public Property RadiatorLegendAddWaterFlowRate As Boolean
        Get
            Return _RadiatorLegendAddWaterFlowRate.Value
        End Get
        Set(ByVal Value As Boolean)
            _RadiatorLegendAddWaterFlowRate.Value = Value
        End Set
    End Property

#End Region

#Region "U-HEATING"
    ''' <summary>
    ''' The UF heating pair is constructed with 45 and 35 as first arguments, and the cooling pair
    ''' with 18 and 23. Unlike FCU, this class computes no spread property for this group.
    ''' </summary>
    Property Thita_V_H_UF As Double
        Get
            Return _THITA_V_H_uf.Value()
        End Get
        Set(ByVal Value As Double)
            _THITA_V_H_uf.Value() = Value
        End Set
    End Property

    Readonly _THITA_V_H_uf As New TDoubleU(45, ETYPE.Temperature, "", "N1", -400, 400, 1)

    Property Thita_R_H_UF As Double
        Get
            Return _THITA_R_H_uf.Value()
        End Get
        Set(ByVal Value As Double)
            _THITA_R_H_uf.Value() = Value
        End Set
    End Property

    Readonly _THITA_R_H_uf As New TDoubleU(35, ETYPE.Temperature, "", "N1", -400, 400, 1)

    Property Thita_V_C_UF As Double
        Get
            Return _THITA_V_C_uf.Value()
        End Get
        Set(ByVal Value As Double)
            _THITA_V_C_uf.Value() = Value
        End Set
    End Property

    Readonly _THITA_V_C_uf As New TDoubleU(18, ETYPE.Temperature, "", "N1", -400, 400, 1)

    Property Thita_R_C_UF As Double
        Get
            Return _THITA_R_C_uf.Value()
        End Get
        Set(ByVal Value As Double)
            _THITA_R_C_uf.Value() = Value
        End Set
    End Property

    Readonly _THITA_R_C_uf As New TDoubleU(23, ETYPE.Temperature, "", "N1", -400, 400, 1)

    ''' <summary>
    ''' All seven UF legend flags are created with Value:=True and serialize:=True.
    ''' </summary>
    Readonly _UFHLegendAddArea As New TBoolean(Value:=True, serialize:=True)

    Public Property UFHLegendAddArea As Boolean
        Get
            Return _UFHLegendAddArea.Value()
        End Get
        Set(ByVal Value As Boolean)
            _UFHLegendAddArea.Value() = Value
        End Set
    End Property

    Readonly _UFHLegendAddPipeSpacing As New TBoolean(Value:=True, serialize:=True)

    Public Property UFHLegendAddPipeSpacing As Boolean
        Get
            Return _UFHLegendAddPipeSpacing.Value()
        End Get
        Set(ByVal Value As Boolean)
            _UFHLegendAddPipeSpacing.Value() = Value
        End Set
    End Property

    Readonly _UFHLegendAddWaterFlowRate As New TBoolean(Value:=True, serialize:=True)

    Public Property UFHLegendAddWaterFlowRate As Boolean
        Get
            Return _UFHLegendAddWaterFlowRate.Value()
        End Get
        Set(ByVal Value As Boolean)
            _UFHLegendAddWaterFlowRate.Value() = Value
        End Set
    End Property

    Readonly _UFHLegendAddPipeLength As New TBoolean(Value:=True, serialize:=True)

    Public Property UFHLegendAddPipeLength As Boolean
        Get
            Return _UFHLegendAddPipeLength.Value()
        End Get
        Set(ByVal Value As Boolean)
            _UFHLegendAddPipeLength.Value() = Value
        End Set
    End Property

    Readonly _UFHLegendAddMeanFloorTemperature As New TBoolean(Value:=True, serialize:=True)

    Public Property UFHLegendAddMeanFloorTemperature As Boolean
        Get
            Return _UFHLegendAddMeanFloorTemperature.Value()
        End Get
        Set(ByVal Value As Boolean)
            _UFHLegendAddMeanFloorTemperature.Value() = Value
        End Set
    End Property

    Readonly _UFHLegendAddHeatOutput As New TBoolean(Value:=True, serialize:=True)

    Public Property UFHLegendAddHeatOutput As Boolean
        Get
            Return _UFHLegendAddHeatOutput.Value()
        End Get
        Set(ByVal Value As Boolean)
            _UFHLegendAddHeatOutput.Value() = Value
        End Set
    End Property

    Readonly _UFHLegendAddHeatedAreaUse As New TBoolean(Value:=True, serialize:=True)

    Public Property UFHLegendAddHeatedAreaUse As Boolean
        Get
            Return _UFHLegendAddHeatedAreaUse.Value()
        End Get
        Set(ByVal Value As Boolean)
            _UFHLegendAddHeatedAreaUse.Value() = Value
        End Set
    End Property


#End Region

#Region "FCU"

#Region "THITA_V_FCU"
    ''' <summary>
    ''' The FCU temperatures pass 1 / 2, which evaluates to 0.5, where the RAD and UF pairs pass 1.
    ''' </summary>
    Property Thita_V_H_FCU As Double
        Get
            Return _THITA_V_H_FCU.Value()
        End Get
        Set(ByVal Value As Double)
            _THITA_V_H_FCU.Value() = Value
        End Set
    End Property


    Readonly _THITA_V_H_FCU As New TDoubleU(50, ETYPE.Temperature, "", "N1", -400, 400, 1 / 2)
#End Region

#Region "THITA_R_FCU"
    Property Thita_R_H_FCU As Double
        Get
            Return _THITA_R_H_FCU.Value()
        End Get
        Set(ByVal Value As Double)
            _THITA_R_H_FCU.Value() = Value
        End Set
    End Property


    Readonly _THITA_R_H_FCU As New TDoubleU(40, ETYPE.Temperature, "", "N1", -400, 400, 1 / 2)
#End Region


    ''' <summary>
    ''' Reads the live properties on each call, so the result changes as soon as either temperature
    ''' is set. Math.Abs makes it independent of which value is larger: V 50 and R 40 give 10, and
    ''' swapping them still gives 10.
    ''' </summary>
    Public ReadOnly Property Sigma_H_FCU() As Double
        Get
            Return Math.Abs(Thita_V_H_FCU - Thita_R_H_FCU)
        End Get
    End Property


#Region "θ_V_FCU"
    Property Thita_V_C_FCU As Double
        Get
            Return _THITA_V_C_FCU.Value()
        End Get
        Set(ByVal Value As Double)
            _THITA_V_C_FCU.Value() = Value
        End Set
    End Property

    Readonly _THITA_V_C_FCU As New TDoubleU(7, ETYPE.Temperature, "", "N1", -400, 400, 1 / 2)
#End Region

#Region "θ_R_FCU"
    Property Thita_R_C_FCU As Double
        Get
            Return _THITA_R_C_FCU.Value()
        End Get
        Set(ByVal Value As Double)
            _THITA_R_C_FCU.Value() = Value
        End Set
    End Property


    Readonly _THITA_R_C_FCU As New TDoubleU(12, ETYPE.Temperature, "", "N1", -400, 400, 1 / 2)
#End Region

    ''' <summary>
    ''' With V 7 and R 12 the raw difference is -5; Math.Abs turns it into 5, so callers see a
    ''' non-negative spread for any finite inputs.
    ''' </summary>
    Public ReadOnly Property Sigma_C_FCU() As Double
        Get
            Return Math.Abs(Thita_V_C_FCU - Thita_R_C_FCU)
        End Get
    End Property

    ''' <summary>
    ''' Nine of the twelve FCU legend flags start True. FanAirFlow, SpigotsInlet and SpigotsOutlet
    ''' start False.
    ''' </summary>
    Readonly _FCULegendAddModelName As New TBoolean(Value:=True, serialize:=True)

    Public Property FCULegendAddModelName As Boolean
        Get
            Return _FCULegendAddModelName.Value()
        End Get
        Set(ByVal Value As Boolean)
            _FCULegendAddModelName.Value() = Value
        End Set
    End Property

    Readonly _FCULegendAddModelDimensions As New TBoolean(Value:=True, serialize:=True)

    Public Property FCULegendAddModelDimensions As Boolean
        Get
            Return _FCULegendAddModelDimensions.Value()
        End Get
        Set(ByVal Value As Boolean)
            _FCULegendAddModelDimensions.Value() = Value
        End Set
    End Property

    Readonly _FCULegendAddFanVelocity As New TBoolean(Value:=True, serialize:=True)

    Public Property FCULegendAddFanVelocity As Boolean
        Get
            Return _FCULegendAddFanVelocity.Value()
        End Get
        Set(ByVal Value As Boolean)
            _FCULegendAddFanVelocity.Value() = Value
        End Set
    End Property

    ''' <summary>
    ''' First of the three FCU legend flags that begin switched off.
    ''' </summary>
    Readonly _FCULegendAddFanAirFlow As New TBoolean(Value:=False, serialize:=True)

    Public Property FCULegendAddFanAirFlow As Boolean
        Get
            Return _FCULegendAddFanAirFlow.Value()
        End Get
        Set(ByVal Value As Boolean)
            _FCULegendAddFanAirFlow.Value() = Value
        End Set
    End Property

    Readonly _FCULegendAddSpigotsInlet As New TBoolean(Value:=False, serialize:=True)

    Public Property FCULegendAddSpigotsInlet As Boolean
        Get
            Return _FCULegendAddSpigotsInlet.Value()
        End Get
        Set(ByVal Value As Boolean)
            _FCULegendAddSpigotsInlet.Value() = Value
        End Set
    End Property

    Readonly _FCULegendAddSpigotsOutlet As New TBoolean(Value:=False, serialize:=True)

    Public Property FCULegendAddSpigotsOutlet As Boolean
        Get
            Return _FCULegendAddSpigotsOutlet.Value()
        End Get
        Set(ByVal Value As Boolean)
            _FCULegendAddSpigotsOutlet.Value() = Value
        End Set
    End Property

    Readonly _FCULegendAddSoundPressure As New TBoolean(Value:=True, serialize:=True)

    Public Property FCULegendAddSoundPressure As Boolean
        Get
            Return _FCULegendAddSoundPressure.Value()
        End Get
        Set(ByVal Value As Boolean)
            _FCULegendAddSoundPressure.Value() = Value
        End Set
    End Property

    Readonly _FCULegendAddRatedHeatingCapacity As New TBoolean(Value:=True, serialize:=True)

    Public Property FCULegendAddRatedHeatingCapacity As Boolean
        Get
            Return _FCULegendAddRatedHeatingCapacity.Value()
        End Get
        Set(ByVal Value As Boolean)
            _FCULegendAddRatedHeatingCapacity.Value() = Value
        End Set
    End Property

    Readonly _FCULegendAddRatedCoolingTotalCapacity As New TBoolean(Value:=True, serialize:=True)

    Public Property FCULegendAddRatedCoolingTotalCapacity As Boolean
        Get
            Return _FCULegendAddRatedCoolingTotalCapacity.Value()
        End Get
        Set(ByVal Value As Boolean)
            _FCULegendAddRatedCoolingTotalCapacity.Value() = Value
        End Set
    End Property

    Readonly _FCULegendAddRatedCoolingSensibleCapacity As New TBoolean(Value:=True, serialize:=True)

    Public Property FCULegendAddRatedCoolingSensibleCapacity As Boolean
        Get
            Return _FCULegendAddRatedCoolingSensibleCapacity.Value()
        End Get
        Set(ByVal Value As Boolean)
            _FCULegendAddRatedCoolingSensibleCapacity.Value() = Value
        End Set
    End Property

    Readonly _FCULegendAddWaterFlowRate As New TBoolean(Value:=True, serialize:=True)

    Public Property FCULegendAddWaterFlowRate As Boolean
        Get
            Return _FCULegendAddWaterFlowRate.Value()
        End Get
        Set(ByVal Value As Boolean)
            _FCULegendAddWaterFlowRate.Value() = Value
        End Set
    End Property

    Readonly _FCULegendAddWaterPressureDrop As New TBoolean(Value:=True, serialize:=True)

    Public Property FCULegendAddWaterPressureDrop As Boolean
        Get
            Return _FCULegendAddWaterPressureDrop.Value()
        End Get
        Set(ByVal Value As Boolean)
            _FCULegendAddWaterPressureDrop.Value() = Value
        End Set
    End Property


#End Region

#Region "AirDiffuser"
    ''' <summary>
    ''' All eight air diffuser legend flags start True with serialize:=True.
    ''' </summary>
    Readonly _AirDiffuserLegendAddModelName As New TBoolean(Value:=True, serialize:=True)

    Public Property AirDiffuserLegendAddModelName As Boolean
        Get
            Return _AirDiffuserLegendAddModelName.Value()
        End Get
        Set(ByVal Value As Boolean)
            _AirDiffuserLegendAddModelName.Value() = Value
        End Set
    End Property

    Readonly _AirDiffuserLegendAddModelDimensions As New TBoolean(Value:=True, serialize:=True)

    Public Property AirDiffuserLegendAddModelDimensions As Boolean
        Get
            Return _AirDiffuserLegendAddModelDimensions.Value()
        End Get
        Set(ByVal Value As Boolean)
            _AirDiffuserLegendAddModelDimensions.Value() = Value
        End Set
    End Property

    Readonly _AirDiffuserLegendAddAirFlow As New TBoolean(Value:=True, serialize:=True)

    Public Property AirDiffuserLegendAddAirFlow As Boolean
        Get
            Return _AirDiffuserLegendAddAirFlow.Value()
        End Get
        Set(ByVal Value As Boolean)
            _AirDiffuserLegendAddAirFlow.Value() = Value
        End Set
    End Property

    Readonly _AirDiffuserLegendAddPressureDrop As New TBoolean(Value:=True, serialize:=True)

    Public Property AirDiffuserLegendAddPressureDrop As Boolean
        Get
            Return _AirDiffuserLegendAddPressureDrop.Value()
        End Get
        Set(ByVal Value As Boolean)
            _AirDiffuserLegendAddPressureDrop.Value() = Value
        End Set
    End Property

    Readonly _AirDiffuserLegendAddAirVelocity As New TBoolean(Value:=True, serialize:=True)

    Public Property AirDiffuserLegendAddAirVelocity As Boolean
        Get
            Return _AirDiffuserLegendAddAirVelocity.Value()
        End Get
        Set(ByVal Value As Boolean)
            _AirDiffuserLegendAddAirVelocity.Value() = Value
        End Set
    End Property

    Readonly _AirDiffuserLegendAddNoiseLevel As New TBoolean(Value:=True, serialize:=True)

    Public Property AirDiffuserLegendAddNoiseLevel As Boolean
        Get
            Return _AirDiffuserLegendAddNoiseLevel.Value()
        End Get
        Set(ByVal Value As Boolean)
            _AirDiffuserLegendAddNoiseLevel.Value() = Value
        End Set
    End Property

    Readonly _AirDiffuserLegendAddAirThrow As New TBoolean(Value:=True, serialize:=True)

    Public Property AirDiffuserLegendAddAirThrow As Boolean
        Get
            Return _AirDiffuserLegendAddAirThrow.Value()
        End Get
        Set(ByVal Value As Boolean)
            _AirDiffuserLegendAddAirThrow.Value() = Value
        End Set
    End Property

    Readonly _AirDiffuserLegendAddSpigot As New TBoolean(Value:=True, serialize:=True)

    Public Property AirDiffuserLegendAddSpigot As Boolean
        Get
            Return _AirDiffuserLegendAddSpigot.Value()
        End Get
        Set(ByVal Value As Boolean)
            _AirDiffuserLegendAddSpigot.Value() = Value
        End Set
    End Property

#End Region
    ''' <summary>
    ''' HeatLossStandard reads this integer back as HeatLoadCalculationStandard, mapping 0 to
    ''' DIN4701 and 1 to EN12831. Any other integer still converts but matches no named member.
    ''' </summary>
    Readonly _HEAT_LOSS_STANDARD_INDEX As New TInteger(1, "", "")

    ''' <summary>
    ''' Converts implicitly between the enum and the stored integer in both directions. This
    ''' property does no range check against the defined members.
    ''' </summary>
    Public Property HeatLossStandard As HeatLoadCalculationStandard
        Get
            Return _HEAT_LOSS_STANDARD_INDEX.Value
        End Get
        Set(ByVal Value As HeatLoadCalculationStandard)
            _HEAT_LOSS_STANDARD_INDEX.Value = Value
        End Set
    End Property


    ''' <summary>
    ''' Defines whether to draw the name or not
    ''' </summary>
    Public Property ObjectLegendEnum As ProjectShowObjectsLegend
        Get
            ' Same integer-to-enum conversion as HeatLossStandard, with no check that the value is
            ' 0, 1 or 2.
            Return _ObjectLegendEnum.Value
        End Get
        Set(ByVal Value As ProjectShowObjectsLegend)
            _ObjectLegendEnum.Value = Value
        End Set
    End Property

    ''' <summary>
    ''' Value:=2 selects PerObjectCase, the third member of ProjectShowObjectsLegend, for a new
    ''' object.
    ''' </summary>
    Readonly _ObjectLegendEnum As New TInteger(Value:=2)

    Public Property LegendTextHeight As Decimal
        Get
            ' Converts the Double held by the wrapper with the Decimal(Double) constructor. That
            ' constructor keeps at most 15 significant digits and throws OverflowException for
            ' NaN, infinity or a magnitude beyond the Decimal range.
            Dim result As New Decimal(_LegendTextHeight.Value)
            Return result
        End Get
        Set(ByVal Value As Decimal)
            ' CDbl back to Double can drop digits a Decimal holds, so a set-then-get round trip
            ' may not return exactly the Decimal passed in.
            _LegendTextHeight.Value = CDbl(Value)
        End Set
    End Property

    ''' <summary>
    ''' 5 / 1000 evaluates to 0.005 and 0.02 is a literal, so neither argument truncates to 0.
    ''' </summary>
    Readonly _LegendTextHeight As New TDouble(0.1, "", "N3", 0.02, 100000, 5 / 1000)


    Public Property LegendTextColor As Color
        Get
            ' Both color properties forward to TColor.SystemColor, so the wrapper, not this class,
            ' holds the System.Drawing.Color value.
            Return _LegendTextColor.SystemColor
        End Get
        Set(ByVal Value As Color)
            _LegendTextColor.SystemColor = Value
        End Set
    End Property

    ''' <summary>
    ''' Legend text is constructed with Color.Magenta and the box fill below with Color.Yellow, both
    ''' with True as the second argument.
    ''' </summary>
    Readonly _LegendTextColor As New TColor(Color.Magenta, True)
    Public Property LegendBoxFillColor As Color
        Get
            Return _LegendBoxFillColor.SystemColor
        End Get
        Set(ByVal Value As Color)
            _LegendBoxFillColor.SystemColor = Value
        End Set
    End Property

    Readonly _LegendBoxFillColor As New TColor(Color.Yellow, True)

    Public Property Default_FFL_UFH As Double
        Get
            Return _Default_FFL_UFH.Value
        End Get
        Set(ByVal Value As Double)
            _Default_FFL_UFH.Value = Value
        End Set
    End Property

    ''' <summary>
    ''' -5 / 100 evaluates to -0.05, a value below zero, while _Default_FFL_LOOP gets -0.1 and
    ''' _Default_FFL_RAD gets 0.15. The two skipped arguments take TDoubleU's defaults, unlike the
    ''' temperatures, which pass -400 and 400.
    ''' </summary>
    Readonly _Default_FFL_UFH As New TDoubleU(-5 / 100, ETYPE.Length, "z_UFH", "N2", , , 1 / 100)

    Public Property Default_FFL_LOOP As Double
        Get
            Return _Default_FFL_LOOP.Value
        End Get
        Set(ByVal Value As Double)
            _Default_FFL_LOOP.Value = Value
        End Set
    End Property

    Readonly _Default_FFL_LOOP As New TDoubleU(-10 / 100, ETYPE.Length, "z_Loop", "N2", , , 1 / 100)

    Public Property Default_FFL_RAD As Double
        Get
            Return _Default_FFL_RAD.Value
        End Get
        Set(ByVal Value As Double)
            _Default_FFL_RAD.Value = Value
        End Set
    End Property


    Readonly _Default_FFL_RAD As New TDoubleU(15 / 100, ETYPE.Length, "z_RAD", "N2", , , 1 / 100)


    Public Property Default_FFL_FCU As Double
        Get
            Return _Default_FFL_FCU.Value
        End Get
        Set(ByVal Value As Double)
            _Default_FFL_FCU.Value = Value
        End Set
    End Property


    ''' <summary>
    ''' 0 / 100 is simply 0.0; the FCU and HP heights both start from that value.
    ''' </summary>
    Readonly _Default_FFL_FCU As New TDoubleU(0 / 100, ETYPE.Length, "z_FCU", "N2", , , 1 / 100)

    Public Property Default_FFL_HP As Double
        Get
            Return _Default_FFL_HP.Value
        End Get
        Set(ByVal Value As Double)
            _Default_FFL_HP.Value = Value
        End Set
    End Property

    ''' <summary>
    ''' Shares the "z_Loop" label string with _Default_FFL_LOOP.
    ''' </summary>
    Readonly _Default_FFL_HP As New TDoubleU(0 / 100, ETYPE.Length, "z_Loop", "N2", , , 1 / 100)

    ''' <summary>
    ''' Unlike DIN4701 below, this is a full property over a private field. Both start with new
    ''' settings objects, so neither is Nothing after construction unless a caller assigns Nothing.
    ''' </summary>
    Public Property EN12831Settings As EN12831Settings
        Get
            Return _EN12831
        End Get
        Set(ByVal Value As EN12831Settings)
            _EN12831 = Value
        End Set
    End Property

    Private _EN12831 As New EN12831Settings()

    Public Property DIN4701 As New DIN4701Settings()


    Property DEF_ROOM_H As Double
        Get
            Return _DEF_ROOM_H.Value()
        End Get
        Set(ByVal Value As Double)
            _DEF_ROOM_H.Value() = Value
        End Set
    End Property

    Readonly _DEF_ROOM_H As New TDoubleU(3, ETYPE.Length, "", "N2", , , 1)

    ''' <summary>
    ''' A plain TDouble with no ETYPE, unlike the length and temperature wrappers. It receives the
    ''' label "Zd" and the key "DEF_ZD_PCE", while its property is named DEF_ZH_PCE.
    ''' </summary>
    Readonly _DEF_ZH_PCE As New TDouble(20, "Zd", "", , , 1, "DEF_ZD_PCE")


    Property DEF_ZH_PCE As Double
        Get
            Return _DEF_ZH_PCE.Value()
        End Get
        Set(ByVal Value As Double)
            _DEF_ZH_PCE.Value() = Value
        End Set
    End Property

    ''' <summary>
    ''' Created True, so a new object starts with this switch on.
    ''' </summary>
    Readonly _VentilationSystem As New TBoolean(Value:=True, serialize:=True)

    Property VentilationSystem As Boolean
        Get
            Return _VentilationSystem.Value()
        End Get
        Set(ByVal Value As Boolean)
            _VentilationSystem.Value() = Value
        End Set
    End Property


    Public Property Default_FFL_PRMAN As Double
        Get
            Return _Default_FFL_PRMAN.Value
        End Get
        Set(ByVal Value As Double)
            _Default_FFL_PRMAN.Value = Value
        End Set
    End Property

    ''' <summary>
    ''' 7 / 10 evaluates to 0.7. This height and the BRMAN, WMGEN, FSGEN, AirDiffuser and FCU_Ducted
    ''' heights all pass the same "z_MAN" label string.
    ''' </summary>
    Readonly _Default_FFL_PRMAN As New TDoubleU(7 / 10, ETYPE.Length, "z_MAN", "N2", , , 1 / 100)


    ''' <summary>
    ''' Energy-typed wrapper with key "PROJECT_Q". Nothing in this class computes it, so it holds
    ''' only what callers assign.
    ''' </summary>
    Public Property Q As Double
        Get
            Return __Q.Value
        End Get
        Set(ByVal Value As Double)
            __Q.Value = Value
        End Set
    End Property

    Readonly __Q As New TDoubleU(0, ETYPE.Energy, "", "N2", , , 1, "PROJECT_Q")

    ''' <summary>
    ''' Free text that starts empty; this class does not build it or Q_b_string from Q.
    ''' </summary>
    Property Q_b_total_string As String
        Get
            Return __Q_b_total_string.Value()
        End Get
        Set(ByVal Value As String)
            __Q_b_total_string.Value() = Value
        End Set
    End Property

    Readonly __Q_b_total_string As New TString(Value:=String.Empty)


    Property Q_b_string As String
        Get
            Return __q_b_string.Value()
        End Get
        Set(ByVal Value As String)
            __q_b_string.Value() = Value
        End Set
    End Property

    Readonly __q_b_string As New TString(Value:=String.Empty)

    Public Property Default_FFL_BRMAN As Double
        Get
            Return _Default_FFL_BRMAN.Value
        End Get
        Set(ByVal Value As Double)
            _Default_FFL_BRMAN.Value = Value
        End Set
    End Property

    ''' <summary>
    ''' 12 / 10 evaluates to 1.2.
    ''' </summary>
    Readonly _Default_FFL_BRMAN As New TDoubleU(12 / 10, ETYPE.Length, "z_MAN", "N2", , , 1 / 100)

    Public Property Default_FFL_WMGEN As Double
        Get
            Return _Default_FFL_WMGEN.Value
        End Get
        Set(ByVal Value As Double)
            _Default_FFL_WMGEN.Value = Value
        End Set
    End Property

    Readonly _Default_FFL_WMGEN As New TDoubleU(1, ETYPE.Length, "z_MAN", "N2", , , 1 / 100)

    Public Property Default_FFL_FSGEN As Double
        Get
            Return _Default_FFL_FSGEN.Value
        End Get
        Set(ByVal Value As Double)
            _Default_FFL_FSGEN.Value = Value
        End Set
    End Property


    Readonly _Default_FFL_FSGEN As New TDoubleU(0, ETYPE.Length, "z_MAN", "N2", , , 1 / 100)

    Public Property Default_FFL_AirDiffuser As Double
        Get
            Return _Default_FFL_AirDiffuser.Value
        End Get
        Set(ByVal Value As Double)
            _Default_FFL_AirDiffuser.Value = Value
        End Set
    End Property

    ''' <summary>
    ''' 2.4 here and 2.5 for the ducted FCU are literal Doubles, so no division is involved.
    ''' </summary>
    Readonly _Default_FFL_AirDiffuser As New TDoubleU(2.4, ETYPE.Length, "z_MAN", "N2", , , 1 / 100)

    Public Property Default_FFL_FCU_Ducted As Double
        Get
            Return _Default_FFL_FCU_Ducted.Value
        End Get
        Set(ByVal Value As Double)
            _Default_FFL_FCU_Ducted.Value = Value
        End Set
    End Property


    Readonly _Default_FFL_FCU_Ducted As New TDoubleU(2.5, ETYPE.Length, "z_MAN", "N2", , , 1 / 100)

    ''' <summary>
    ''' A plain Integer wrapper starting from 0. The property passes any Integer straight through,
    ''' and what the number means is left to callers.
    ''' </summary>
    Public Property DAPANES_KCAL_METER As Integer
        Get
            Return _DAPANES_KCAL_METER.Value
        End Get
        Set(ByVal Value As Integer)
            _DAPANES_KCAL_METER.Value = Value

        End Set
    End Property


    Readonly _DAPANES_KCAL_METER As New TInteger(Value:=0)


    ''' <summary>
    ''' Both flat counts start at 0, and their properties pass any Integer to the wrapper unchanged.
    ''' </summary>
    Public Property DAPANES_NO_CLOSED_FLATS As Integer
        Get
            Return _DAPANES_NO_CLOSED_FLATS.Value
        End Get
        Set(ByVal Value As Integer)
            _DAPANES_NO_CLOSED_FLATS.Value = Value
        End Set
    End Property


    Readonly _DAPANES_NO_CLOSED_FLATS As New TInteger(Value:=0)

    Public Property DAPANES_NO_UNCONNECTED_FLATS As Integer
        Get
            Return _DAPANES_NO_UNCONNECTED_FLATS.Value
        End Get
        Set(ByVal Value As Integer)
            _DAPANES_NO_UNCONNECTED_FLATS.Value = Value
        End Set
    End Property


    Readonly _DAPANES_NO_UNCONNECTED_FLATS As New TInteger(Value:=0)


    Public Property DAPANES_MONOSI As Boolean
        Get
            Return _DAPANES_MONOSI.Value
        End Get
        Set(ByVal Value As Boolean)
            _DAPANES_MONOSI.Value = Value
        End Set
    End Property

    ''' <summary>
    ''' Starts True, while _DAPANES_PRINT_COLUMN23 below starts False.
    ''' </summary>
    Readonly _DAPANES_MONOSI As New TBoolean(Value:=True, serialize:=True)


    Public Property DAPANES_PRINT_COLUMN23 As Boolean
        Get
            Return _DAPANES_PRINT_COLUMN23.Value
        End Get
        Set(ByVal Value As Boolean)
            _DAPANES_PRINT_COLUMN23.Value = Value
        End Set
    End Property


    Readonly _DAPANES_PRINT_COLUMN23 As New TBoolean(Value:=False, serialize:=True)


    ''' <summary>
    ''' Starts empty, while PERIG_FILE below starts from the fixed name "Default Perigrafi.rtf", a
    ''' bare file name with no folder.
    ''' </summary>
    Public Property PE_RE_FILE As String
        Get
            Return _PE_RE_FILE.Value
        End Get
        Set(ByVal Value As String)
            _PE_RE_FILE.Value = Value

        End Set
    End Property


    Readonly _PE_RE_FILE As New TString(Value:=String.Empty)

    Public Property PERIG_FILE As String
        Get
            Return _PERIG_FILE.Value
        End Get
        Set(ByVal Value As String)
            _PERIG_FILE.Value = Value
        End Set
    End Property

    Readonly _PERIG_FILE As New TString(Value:="Default Perigrafi.rtf")

    ''' <summary>
    ''' Stored as text that starts empty. This class never computes it, so it changes only when a
    ''' caller assigns it.
    ''' </summary>
    Property HeatLoadElementsHash As String
        Get
            Return _HeatLoadElementsHash.Value
        End Get
        Set(ByVal Value As String)
            _HeatLoadElementsHash.Value = Value
        End Set
    End Property

    Readonly _HeatLoadElementsHash As New TString(Value:=String.Empty)

    ''' <summary>
    ''' Starts False, unlike most switches in this class.
    ''' </summary>
    Public Property RoomSurfacesViewWidthHeight As Boolean
        Get
            Return _RoomSurfacesViewWidthHeight.Value
        End Get
        Set(ByVal Value As Boolean)
            _RoomSurfacesViewWidthHeight.Value = Value
        End Set
    End Property

    Readonly _RoomSurfacesViewWidthHeight As New TBoolean(Value:=False, serialize:=True)
#End Region

#Region "CorrectionFactor"
    ''' <summary>
    ''' Forwards to a TDouble built with 1 as first argument, followed by 1 / 100 = 0.01, 10 and 1 /
    ''' 10 = 0.1.
    ''' </summary>
    Public Property CorrectionFactor As Double
        Get
            Return _CorrectionFactor.Value
        End Get
        Set(ByVal Value As Double)
            _CorrectionFactor.Value = Value
        End Set
    End Property

    Readonly _CorrectionFactor As New TDouble(1, "", "N2", 1 / 100, 10, 1 / 10)
#End Region

#Region "CorrectionFactorDescription"
    Public Property CorrectionFactorDescription As String
        Get
            Return _CorrectionFactorDescription.Value
        End Get
        Set(ByVal Value As String)
            _CorrectionFactorDescription.Value = Value
        End Set
    End Property

    ''' <summary>
    ''' Built with "" passed positionally, while the other TString fields use Value:=String.Empty;
    ''' both start blank.
    ''' </summary>
    Readonly _CorrectionFactorDescription As New TString("")
#End Region

End Class
