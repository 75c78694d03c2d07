' Holds one flat's cooling psychrometry inputs (room and outdoor conditions, loads, supply air,
' fans, coil and ducts), each kept in a typed value wrapper, and derives working values from them.
' Read-only properties choose between user entries and values taken from the linked Flat, its
' Project and the location's monthly hourly weather data, according to the selectors
' ZoneLoadSource, OADataSource, OAFlowRateEnum and SAFlowRateIndex. Derived values chain: RSH and
' RLH feed the converted loads and both SHF ratios, Vc feeds Voa, and the supply fan rise feeds
' the duct friction value. Flat must be set before any derived property is read, since nearly all
' of them dereference it.
Imports VelmeMex.Heating.CoolingSettings
Imports VelmeMex.TSystem.ComponentModel
Imports VelmeMex.Heating.Cooling
Imports VelmeMex.DataTypes

Namespace Cooling
Public Class PsychrometryData
    Implements ISerializable
    ''' <summary>
    ''' Attaches no list handlers and leaves Flat unset, so segments added to an instance made this
    ''' way do not get their PsychrometryData back-reference set.
    ''' </summary>
    Public Sub New()
    End Sub
    ''' <summary>
    ''' The two lists are created by their property initializers before this body runs, so the
    ''' handlers can be attached here. Segments added later point back to this instance, and removed
    ''' ones are detached.
    ''' </summary>
    Public Sub New(flat As Elements.Flat)
        AddHandler Me.PsychrometryResults.AddedItem, AddressOf _PsychrometryResults_AddedItem
        AddHandler Me.PsychrometryResults.RemovedItem, AddressOf _PsychrometryResults_RemovedItem

        AddHandler Me.PsychrometryChartSegments.AddedItem, AddressOf _Psychrometrychartsegments_AddedItem
        AddHandler Me.PsychrometryChartSegments.RemovedItem, AddressOf _Psychrometrychartsegments_RemovedItem

        ' Flat is assigned last. Nothing above reads it, and every derived property below depends
        ' on it.
        Me.Flat = flat
    End Sub
    ''' <summary>
    ''' Plain pass-through to _Flat with no change notification; derived properties read it each
    ''' time, so swapping the flat changes their results at once.
    ''' </summary>
    Public Property Flat As Elements.Flat
        Get
            Return _Flat
        End Get
        Set(value As Elements.Flat)
            _Flat = value
        End Set
    End Property

    ''' <summary>
    ''' GUID To identify
    ''' </summary>
    Private _guid As Guid = Guid.NewGuid
    ''' <summary>
    ''' Declared without a type, so it holds the value as Object and the Flat getter converts it
    ''' back on each read.
    ''' </summary>
    Protected _Flat

    ''' <summary>
    ''' Each setting below lives in a typed wrapper; the public property for it reads and writes
    ''' only the wrapper's Value. The string keys passed in name the stored setting.
    ''' </summary>
    Private _RoomDBulbCooling As New TDoubleU(26, 201, "DBulb", "N1", 0, 40, 1, "ROOM_DBULB_C", "", True, "", SchemaInfo.PropType.Number, False, "")
    Private _RoomRHCooling As New TDoubleU(50, 5001, "RH", "N1", 0, 100, 5, "ROOM_RHUMI_C", "", True, "", SchemaInfo.PropType.Number, False, "")
    ''' <summary>
    ''' The error number is kept in the same wrapper form as the other settings, so it is stored and
    ''' restored with them.
    ''' </summary>
    Private _ErrorNo As New TInteger(0, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "", SchemaInfo.PropType.Number, "")
    ''' <summary>
    ''' Selectors such as this one are kept as integers, and their properties convert them to and
    ''' from the CoolingSettings enumerations.
    ''' </summary>
    Private _ZoneLoadSource As New TInteger(1, "", "", 0, Decimal.MaxValue, 1, "", "", True, "", SchemaInfo.PropType.Number, "")
    Private _RSH_FromUser As New TDoubleU(0, 101, "RSH", "N0", 0, Decimal.MaxValue, 100, "RSH_FROM_USER", "", True, "", SchemaInfo.PropType.Number, False, "")
    Private _RLH_FromUser As New TDoubleU(0, 101, "RLH", "N0", 0, Decimal.MaxValue, 100, "RLH_FROM_USER", "", True, "", SchemaInfo.PropType.Number, False, "")
    Private _IsReheatCoil As New TBoolean(False, True, "REHEAT_FLAG", "", "", SchemaInfo.PropType.List, "YesNo", "")
    Private _ReheatCoilPercentOfRSH As New TDoubleU(0, 5001, "xx", "N1", 0, 100, 1, "REHEAT_PERCENT_OF_RSH", "", True, "", SchemaInfo.PropType.Number, False, "")
    Private _ReheatCoilDT As New TDoubleU(2, 201, "DT", "N1", 0, 100, 1, "FLATS_COL_REHEAT_DT", "", True, "", SchemaInfo.PropType.Number, False, "")
    Private _OADataSource As New TInteger(1, "", "", 0, Decimal.MaxValue, 1, "OA_CONDITION_INDEX_C", "", True, "", SchemaInfo.PropType.Number, "")
    Private _OADBulbCoolingFromUser As New TDoubleU(35, 201, "DBulb", "N1", 0, 40, 1, "OA_DBULB_C_FROM_USER", "", True, "", SchemaInfo.PropType.Number, False, "")
    Private _OARHCoolingFromUser As New TDoubleU(50, 5001, "RH", "N1", 0, 100, 5, "OA_RHUMI_C_FROM_USER", "", True, "", SchemaInfo.PropType.Number, False, "")
    Private _OAFlowRateEnum As New TInteger(1, "", "", 0, Decimal.MaxValue, 1, "OA_CFM_CALCULATION_INDEX", "", True, "", SchemaInfo.PropType.Number, "")
    Private _OAFlowRateAsPercentOfSupplyAir As New TDoubleU(50, 5001, "", "N1", 0, 100, 1, "OA_CFM_percent_of_SA", "", True, "", SchemaInfo.PropType.Number, False, "")
    Private _OAFlowRateCoolingFromUser As New TDoubleU(0, 301, "Voa", "N1", 0, Decimal.MaxValue, 10, "OA_CFM_FROM_USER", "", True, "", SchemaInfo.PropType.Number, False, "")
    Private _OASH_C As New TDoubleU(0, 101, "OASH", "N0", 0, Decimal.MaxValue, 1, "FLATS_COL_OASH_C", "", True, "", SchemaInfo.PropType.Number, False, "")
    Private _OALH_C As New TDoubleU(0, 101, "OALH", "N0", 0, Decimal.MaxValue, 1, "FLATS_COL_OALH_C", "", True, "", SchemaInfo.PropType.Number, False, "")
    Private _SATemperatureMinCooling As New TDoubleU(12, 201, "SADBULBmin", "N1", 0, 100, 1, "SA_DBULB_C_MIN", "", True, "", SchemaInfo.PropType.Number, False, "")
    Private _SATemperatureMaxCooling As New TDoubleU(16, 201, "SADBULBmax", "N1", 0, 100, 1, "SA_DBULB_C_MAX", "", True, "", SchemaInfo.PropType.Number, False, "")
    Private _SATemperatureCoolingFromPsychrometry As New TDoubleU(14, 201, "SADBULB", "N1", 0, 100, 1, "SA_DBULB_C", "", True, "", SchemaInfo.PropType.Number, False, "")
    Private _SAFlowRateEnum As New TInteger(1, "", "", 0, Decimal.MaxValue, 1, "SA_CFM_CALCULATION_INDEX", "", True, "", SchemaInfo.PropType.Number, "")
    Private _SAFlowRateCoolingFromUser As New TDoubleU(0, 301, "Vc", "N1", 0, Decimal.MaxValue, 10, "SA_CFM_FROM_USER", "", True, "", SchemaInfo.PropType.Number, False, "")
    Private _SAFlowRateCoolingFromPsychrometry As New TDoubleU(0, 301, "Vc", "N1", 0, Decimal.MaxValue, 10, "SA_CFM_FROM_PSYCHROMETRY", "", True, "", SchemaInfo.PropType.Number, False, "")
    Private _SFAN_StaticPressure As New TDoubleU(10, 2802, "xx", "N1", 0, Decimal.MaxValue, 1, "SFAN_STATIC_PRESSURE_mmWS", "", True, "", SchemaInfo.PropType.Number, False, "")
    Private _SFAN_MotorEfficiency As New TDoubleU(75, 5001, "xx", "N1", 50, 100, 1, "SFAN_MOTOR_EFFICIENCY", "", True, "", SchemaInfo.PropType.Number, False, "")
    Private _SFAN_MechanicalEfficiency As New TDoubleU(75, 5001, "xx", "N1", 50, 100, 1, "SFAN_MECHANICAL_EFFICIENCY", "", True, "", SchemaInfo.PropType.Number, False, "")
    Private _SFAN_Location As New TInteger(2, "xx", "N1", 0, Decimal.MaxValue, 1, "SFAN_LOCATION_INDEX", "", True, "", SchemaInfo.PropType.Number, "")
    Private _SFAN_MotorLocation As New TInteger(2, "xx", "N1", 0, Decimal.MaxValue, 1, "SFAN_MOTOR_LOCATION_INDEX", "", True, "", SchemaInfo.PropType.Number, "")
    Private _RFAN_StaticPressure As New TDoubleU(10, 2802, "xx", "N1", 0, Decimal.MaxValue, 1, "RFAN_STATIC_PRESSURE_mmWS", "", True, "", SchemaInfo.PropType.Number, False, "")
    Private _RFAN_MotorEfficiency As New TDoubleU(75, 5001, "xx", "N1", 50, 100, 1, "RFAN_MOTOR_EFFICIENCY", "", True, "", SchemaInfo.PropType.Number, False, "")
    Private _RFAN_MechanicalEfficiency As New TDoubleU(75, 5001, "xx", "N1", 50, 100, 1, "RFAN_MECHANICAL_EFFICIENCY", "", True, "", SchemaInfo.PropType.Number, False, "")
    Private _CoilBypassFactor As New TDouble(0.05, "xx", "N2", 0, 1, 0.01, "COIL_BYPASS_FACTOR", "", True, "", SchemaInfo.PropType.Number, False, "")
    Private _CoilCoolingWaterInletTemperature As New TDoubleU(7, 201, "DBulb", "N1", 0, 40, 0.1, "COIL_WATER_IN_TEMP_C", "", True, "", SchemaInfo.PropType.Number, False, "")
    Private _CoilCoolingWaterOutletTemperature As New TDoubleU(12, 201, "DBulb", "N1", 0, 40, 0.1, "COIL_WATER_OUT_TEMP_C", "", True, "", SchemaInfo.PropType.Number, False, "")
    Private _SDUCT_TempDifference As New TDoubleU(1, 2301, "", "N2", 0, Decimal.MaxValue, 0.1, "SDUCT_TEMP_DIFFERENCE", "", True, "", SchemaInfo.PropType.Number, False, "")
    Private _RDUCT_TempDifference As New TDoubleU(1, 2301, "", "N2", 0, Decimal.MaxValue, 0.1, "RDUCT_TEMP_DIFFERENCE", "", True, "", SchemaInfo.PropType.Number, False, "")

    ''' <summary>
    ''' Implements the identity required by ISerializable. The setter replaces the Guid that the
    ''' field initializer creates for each new instance.
    ''' </summary>
    Public Property guid As Guid Implements ISerializable.guid
        Get
            Return _guid
        End Get
        Set(Value As Guid)
            _guid = Value
        End Set
    End Property

    ''' <summary>
    ''' Read-only reference, but the list contents can change; adding or removing raises the events
    ''' handled at the end of the class.
    ''' </summary>
    Public ReadOnly Property PsychrometryResults As New TList(Of String)
    ''' <summary>
    ''' Segments in this list are kept pointing at this instance by the AddedItem and RemovedItem
    ''' handlers.
    ''' </summary>
    Public ReadOnly Property PsychrometryChartSegments As New TList(Of PsychrometryChartSegment)

    Public Property ErrorNo As Integer
        Get
            Return _ErrorNo.Value
        End Get
        Set(value As Integer)
            _ErrorNo.Value = value
        End Set
    End Property
#Region "Zone load source"
    ''' <summary>
    ''' The enumeration value is stored through the integer wrapper. RSH and RLH compare it with
    ''' fromcalculation to decide where loads come from.
    ''' </summary>
    Public Property ZoneLoadSource As CoolingSettings.ProjectZoneLoads
        Get
            Return _ZoneLoadSource.Value
        End Get
        Set(value As ProjectZoneLoads)
            _ZoneLoadSource.Value = value
        End Set
    End Property
#End Region
#Region "Room temperatures"
    Public Property RoomDBulbCooling As Double
        Get
            Return _RoomDBulbCooling.Value
        End Get
        Set(value As Double)
            _RoomDBulbCooling.Value = value
        End Set
    End Property
    Public Property RoomRHCooling As Double
        Get
            Return _RoomRHCooling.Value
        End Get
        Set(value As Double)
            _RoomRHCooling.Value = value
        End Set
    End Property
    ''' <summary>
    ''' Read-only alias of RoomDBulbCooling. Changing the room dry bulb changes this value too.
    ''' </summary>
    Public ReadOnly Property nRMDB As Double
        Get
            Return RoomDBulbCooling
        End Get
    End Property
#End Region
#Region "Room Loads"
    Public Property RSH_FromUser As Double
        Get
            Return _RSH_FromUser.Value
        End Get
        Set(value As Double)
            _RSH_FromUser.Value = value
        End Set
    End Property
    Public Property RLH_FromUser As Double
        Get
            Return _RLH_FromUser.Value
        End Get
        Set(value As Double)
            _RLH_FromUser.Value = value
        End Set
    End Property
    Public Property IsReheatCoil As Boolean
        Get
            Return _IsReheatCoil.Value
        End Get
        Set(value As Boolean)
            _IsReheatCoil.Value = value
        End Set
    End Property
    Public Property ReheatCoilPercentOfRSH As Double
        Get
            Return _ReheatCoilPercentOfRSH.Value
        End Get
        Set(value As Double)
            _ReheatCoilPercentOfRSH.Value = value
        End Set
    End Property
    Public Property ReheatCoilDT As Double
        Get
            Return _ReheatCoilDT.Value
        End Get
        Set(value As Double)
            _ReheatCoilDT.Value = value
        End Set
    End Property
    ''' <summary>
    ''' With ZoneLoadSource set to fromcalculation the flat's calculated RSH is used; with any other
    ''' value RSH_FromUser is used. The result is in the project's power unit.
    ''' </summary>
    Public ReadOnly Property RSH As Double
        Get
            Return If(ZoneLoadSource = CoolingSettings.ProjectZoneLoads.fromcalculation, Flat.RSH, RSH_FromUser)
        End Get
    End Property
    ''' <summary>
    ''' Follows the same source rule as RSH, using Flat.RLH or RLH_FromUser.
    ''' </summary>
    Public ReadOnly Property RLH As Double
        Get
            Return If(ZoneLoadSource = CoolingSettings.ProjectZoneLoads.fromcalculation, Flat.RLH, RLH_FromUser)
        End Get
    End Property
    ''' <summary>
    ''' Converts RSH from the project's power unit to unit code 101, so the ratios below are
    ''' computed in one fixed unit whatever the project uses.
    ''' </summary>
    Public ReadOnly Property RSH_Watt As Double
        Get
            Return Units.UnitConverter.Convert(RSH, Flat.Project.Units.Unit_Power, 101)
        End Get
    End Property
    Public ReadOnly Property RLH_Watt As Double
        Get
            Return Units.UnitConverter.Convert(RLH, Flat.Project.Units.Unit_Power, 101)
        End Get
    End Property
    ''' <summary>
    ''' Ratio of converted RSH to the sum of both converted loads. For example, 3000 and 1000 give
    ''' 3000 / 4000 = 0.75. A sum that is zero or negative returns 0 rather than dividing.
    ''' </summary>
    Public ReadOnly Property SHF As Double
        Get
            If RSH_Watt + RLH_Watt > 0 Then
                Return RSH_Watt / (RSH_Watt + RLH_Watt)
            Else
                Return 0
            End If
        End Get
    End Property
    ''' <summary>
    ''' Adds ReheatCoilPercentOfRSH to the RSH term in the denominator only, so the numerator stays
    ''' the plain RSH. For example, 3000 and 1000 with 20 % give 3000 / (3600 + 1000) ≈ 0.652,
    ''' against 0.75 without reheat. The result does not check IsReheatCoil.
    ''' </summary>
    Public ReadOnly Property SHF_AfterReheat As Double
        Get
            If RSH_Watt * (1 + ReheatCoilPercentOfRSH / 100) + RLH_Watt > 0 Then
                Return RSH_Watt / (RSH_Watt * (1 + ReheatCoilPercentOfRSH / 100) + RLH_Watt)
            Else
                Return 0
            End If
        End Get
    End Property
#End Region
#Region "OA Condition"
    ''' <summary>
    ''' Selects where the outdoor condition comes from. The two weather-file options route nOADB and
    ''' nOARH to the library properties, and every other value routes them to the user entries.
    ''' </summary>
    Public Property OADataSource As OAConditionSource
        Get
            Return _OADataSource.Value
        End Get
        Set(value As OAConditionSource)
            _OADataSource.Value = value
        End Set
    End Property
    Public Property OADBulbCoolingFromUser As Double
        Get
            Return _OADBulbCoolingFromUser.Value
        End Get
        Set(value As Double)
            _OADBulbCoolingFromUser.Value = value
        End Set
    End Property
    Public Property OARHCoolingFromUser As Double
        Get
            Return _OARHCoolingFromUser.Value
        End Get
        Set(value As Double)
            _OARHCoolingFromUser.Value = value
        End Set
    End Property
    ''' <summary>
    ''' Reads the name through Flat.Project.Location, so Flat and its project must be set.
    ''' </summary>
    Public ReadOnly Property Location As String
        Get
            Return Flat.Project.Location.Name
        End Get
    End Property
    Public ReadOnly Property OADBulbCoolingFromLibrary() As Double
        Get
            ' -99 is returned for any source other than the two weather-file options. It is also
            ' returned at peak time when the month is not above 0 or the hour not above 1. Callers
            ' must treat -99 as no value.
            Dim toReturn As Double = -99
            Select Case OADataSource
                Case OAConditionSource.fromWeatherfileatpeaktime

                    ' Hour 1 is the value of a flat not yet calculated; it and month 0 leave -99.
                    If Flat.MonthSpace > 0 And Flat.HourSpace > 1 Then

                        ' HourSpace is used as a one-based position: hour 2 reads HourlyValues(1).
                        ' The month comes from MonthSpace as stored.
                        toReturn = Flat.Project.Location.ToAirOfMonth(Flat.MonthSpace).HourlyValues(Flat.HourSpace - 1).DryBulbTemp
                    End If
                ' Scans each month from the first to the last simulation month, inclusive, and
                ' keeps the highest hourly dry bulb. If the first month is after the last one, the
                ' loop does not run and -99 remains. A month with no hourly values makes Max
                ' throw.
                Case OAConditionSource.fromWeatherfileMaxdbulb
                    Dim maxT As Double = -99
                    For n = Flat.Project.CoolingSettings.SimulationPeriodFirstMonth To Flat.Project.CoolingSettings.SimulationPeriodLastMonth
                        Dim HLRHourly = Flat.Project.Location.ToAirOfMonth(n).HourlyValues
                        ' The temperatures are copied to a list only to take their maximum.
                        Dim MaxMonthT As Double = HLRHourly.Select(Function(h) h.DryBulbTemp).ToList.Max
                        maxT = Math.Max(maxT, MaxMonthT)
                    Next
                    toReturn = maxT
            End Select
            Return toReturn
        End Get
    End Property
    Public ReadOnly Property OARHCoolingFromLibrary() As Double
        Get
            ' -99 stays when the source is not a weather file, when the month is not above 0 or the
            ' hour not above 1, or when no month is read.
            Dim toReturn As Double = -99
            Select Case OADataSource
                Case OAConditionSource.fromWeatherfileatpeaktime 'Flat has aet peak temp and RH hourly values

                    If Flat.MonthSpace > 0 And Flat.HourSpace > 1 Then
                        ' Uses the same month and hour indexing as the dry-bulb library value, so
                        ' both come from one hourly record.
                        toReturn = Flat.Project.Location.ToAirOfMonth(Flat.MonthSpace).HourlyValues(Flat.HourSpace - 1).RelativeHumidity
                    End If

                Case OAConditionSource.fromWeatherfileMaxdbulb

                    ' Repeats the dry-bulb scan of OADBulbCoolingFromLibrary so the humidity comes
                    ' from the hour that gave the highest temperature.
                    Dim maxT As Double = -99
                    For n = Flat.Project.CoolingSettings.SimulationPeriodFirstMonth To Flat.Project.CoolingSettings.SimulationPeriodLastMonth
                        Dim HLRHourly = Flat.Project.Location.ToAirOfMonth(n).HourlyValues
                        Dim MaxMonthT As Double = HLRHourly.Select(Function(h) h.DryBulbTemp).ToList.Max

                        ' Strictly greater, so on a tie between months the earlier month's hour is
                        ' kept.
                        If MaxMonthT > maxT Then
                            maxT = MaxMonthT
                            ' Picks the first hour in that month whose dry bulb equals the month
                            ' maximum exactly; with several such hours, the earliest one supplies
                            ' the humidity.
                            Dim toReturnH = Flat.Project.Location.ToAirOfMonth(n).HourlyValues.FirstOrDefault(Function(h) h.DryBulbTemp = MaxMonthT)
                            If toReturnH IsNot Nothing Then
                                toReturn = toReturnH.RelativeHumidity
                            End If
                        End If
                    Next
            End Select
            Return toReturn
        End Get
    End Property
    ''' <summary>
    ''' Month used for the outdoor peak. At peak time this is Flat.MonthSpace as stored, without the
    ''' check used for the temperature. For the maximum dry-bulb option it is the first
    ''' month reaching the period's highest temperature. Otherwise it is -1.
    ''' </summary>
    Private ReadOnly Property nOAMonthMaxTDb As Integer
        Get
            Dim toReturn As Integer = -1
            Select Case OADataSource
                Case OAConditionSource.fromWeatherfileatpeaktime

                    ' Returned without the range check that the library temperature applies, so 0
                    ' or a value for a month not yet calculated passes through.
                    toReturn = Flat.MonthSpace

                Case OAConditionSource.fromWeatherfileMaxdbulb
                    Dim maxT As Double = -99
                    For n = Flat.Project.CoolingSettings.SimulationPeriodFirstMonth To Flat.Project.CoolingSettings.SimulationPeriodLastMonth
                        Dim HLRHourly = Flat.Project.Location.ToAirOfMonth(n).HourlyValues
                        Dim MaxMonthT As Double = HLRHourly.Select(Function(h) h.DryBulbTemp).ToList.Max
                        If MaxMonthT > maxT Then
                            ' This line is reached only when MaxMonthT is above maxT, so Math.Max
                            ' always yields MaxMonthT here.
                            maxT = Math.Max(maxT, MaxMonthT)
                            toReturn = n
                        End If
                    Next
            End Select
            Return toReturn
        End Get
    End Property
    ''' <summary>
    ''' Hour of the outdoor peak: Flat.HourSpace as stored at peak time, the Hour field of the first
    ''' hottest record for the maximum dry-bulb option, and -1 for any other source or when no hour
    ''' matches.
    ''' </summary>
    Private ReadOnly Property nOAHourMaxTDb As Integer
        Get
            Dim toReturn As Integer = -1
            Select Case OADataSource
                Case OAConditionSource.fromWeatherfileatpeaktime

                    ' Passed through unchanged. The library properties subtract 1 from this value
                    ' to index HourlyValues.
                    toReturn = Flat.HourSpace

                Case OAConditionSource.fromWeatherfileMaxdbulb

                    Dim maxT As Double = -99
                    ' A value of 0 means that no month raised maxT, such as when the simulation
                    ' period is empty, and the hour search is then skipped.
                    Dim maxMonth As Integer = 0
                    For n = Flat.Project.CoolingSettings.SimulationPeriodFirstMonth To Flat.Project.CoolingSettings.SimulationPeriodLastMonth
                        Dim HLRHourly = Flat.Project.Location.ToAirOfMonth(n).HourlyValues
                        Dim MaxMonthT As Double = HLRHourly.Select(Function(h) h.DryBulbTemp).ToList.Max
                        If MaxMonthT > maxT Then
                            maxT = Math.Max(maxT, MaxMonthT)
                            maxMonth = n
                        End If
                    Next
                    If maxMonth > 0 Then
                        ' Scans only the month that held the maximum, in list order, and takes the
                        ' first record that matches.
                        For Each a In Flat.Project.Location.ToAirOfMonth(maxMonth).HourlyValues
                            ' Both sides are converted to Decimal before comparing. A match
                            ' returns the record's own Hour field, not its list position.
                            If CDec(a.DryBulbTemp) = CDec(maxT) Then
                                toReturn = a.Hour
                                Exit For
                            End If
                        Next
                    End If

            End Select
            Return toReturn
        End Get
    End Property
    ''' <summary>
    ''' Outdoor dry bulb used by the calculation. The -99 start is always replaced, since Case Else
    ''' covers every source that is not a weather file, but the library value can itself be -99.
    ''' </summary>
    Public ReadOnly Property nOADB As Double
        Get
            Dim toReturn As Double = -99
            Select Case OADataSource
                Case OAConditionSource.fromWeatherfileatpeaktime, OAConditionSource.fromWeatherfileMaxdbulb
                    toReturn = OADBulbCoolingFromLibrary
                Case Else
                    toReturn = OADBulbCoolingFromUser
            End Select
            Return toReturn
        End Get
    End Property
    ''' <summary>
    ''' Follows the same source rule as nOADB. For the maximum dry-bulb option the humidity belongs
    ''' to the hottest record.
    ''' </summary>
    Public ReadOnly Property nOARH As Double
        Get
            Dim toReturn As Double = -99
            Select Case OADataSource
                Case OAConditionSource.fromWeatherfileatpeaktime, OAConditionSource.fromWeatherfileMaxdbulb
                    toReturn = OARHCoolingFromLibrary
                Case Else
                    toReturn = OARHCoolingFromUser
            End Select
            Return toReturn
        End Get
    End Property
    ''' <summary>
    ''' Chooses how Voa is found. PercentOfSupplyAir and FromUser have their own cases, and any
    ''' other value falls back to the room-based sum.
    ''' </summary>
    Public Property OAFlowRateEnum As OAFlowRateSource
        Get
            Return _OAFlowRateEnum.Value
        End Get
        Set(value As OAFlowRateSource)
            _OAFlowRateEnum.Value = value
        End Set
    End Property
    Public Property OAFlowRateAsPercentOfSupplyAir As Double
        Get
            Return _OAFlowRateAsPercentOfSupplyAir.Value

        End Get
        Set(value As Double)
            _OAFlowRateAsPercentOfSupplyAir.Value = value
        End Set
    End Property
    Public Property OAFlowRateCoolingFromUser As Double
        Get
            Return _OAFlowRateCoolingFromUser.Value
        End Get
        Set(value As Double)
            _OAFlowRateCoolingFromUser.Value = value
        End Set
    End Property
    Public Property OASH_C As Double
        Get
            Return _OASH_C.Value
        End Get
        Set(value As Double)
            _OASH_C.Value = value
        End Set
    End Property
    Public Property OALH_C As Double
        Get
            Return _OALH_C.Value
        End Get
        Set(value As Double)
            _OALH_C.Value = value
        End Set
    End Property
    ''' <summary>
    ''' Sums VentilationSum over the flat's rooms whose ArchRoom is air conditioned. No such rooms
    ''' gives 0.
    ''' </summary>
    Public ReadOnly Property OAFlowRateCalculatedFromRooms As Double
        Get
            Dim toReturn As Double
            Dim Rooms = Flat.Project.Rooms(Me.Flat, Nothing).Where(Function(r) r.ArchRoom.IsAirConditioned)
            toReturn = Rooms.Sum(Function(r) r.VentilationSum)
            Return toReturn
        End Get
    End Property
    ''' <summary>
    ''' For example, with PercentOfSupplyAir, Vc = 1000 and 50 % give 500. Voa reads Vc, but Vc does
    ''' not read Voa, so this cannot loop.
    ''' </summary>
    Public ReadOnly Property Voa As Double
        Get
            Select Case OAFlowRateEnum
                Case OAFlowRateSource.PercentOfSupplyAir
                    Return Vc * OAFlowRateAsPercentOfSupplyAir / 100
                Case OAFlowRateSource.FromUser
                    Return OAFlowRateCoolingFromUser
                Case Else
                    Return OAFlowRateCalculatedFromRooms
            End Select
        End Get
    End Property
#End Region
#Region "SA Condition"
    ''' <summary>
    ''' Kept as a separate setting beside the minimum. Nothing in this class limits
    ''' SATemperatureCoolingFromPsychrometry to that range.
    ''' </summary>
    Public Property SAMaximumTemperature As Double
        Get
            Return _SATemperatureMaxCooling.Value
        End Get
        Set(value As Double)
            _SATemperatureMaxCooling.Value = value
        End Set
    End Property
    Public Property SAMinimumTemperature As Double
        Get
            Return _SATemperatureMinCooling.Value
        End Get
        Set(value As Double)
            _SATemperatureMinCooling.Value = value
        End Set
    End Property
    ''' <summary>
    ''' Stored rather than computed here; nSADB and the stored value read it back.
    ''' </summary>
    Public Property SATemperatureCoolingFromPsychrometry As Double
        Get
            Return _SATemperatureCoolingFromPsychrometry.Value
        End Get
        Set(value As Double)
            _SATemperatureCoolingFromPsychrometry.Value = value
        End Set
    End Property
    ''' <summary>
    ''' Read-only alias of the stored psychrometry supply temperature.
    ''' </summary>
    Public ReadOnly Property nSADB As Double
        Get
            Return SATemperatureCoolingFromPsychrometry
        End Get
    End Property
    Public Property SAFlowRateIndex As CoolingSettings.SAFlowRateSource
        Get
            Return _SAFlowRateEnum.Value
        End Get
        Set(value As CoolingSettings.SAFlowRateSource)
            _SAFlowRateEnum.Value = value
        End Set
    End Property
    Public Property SAFlowRateCoolingFromUser As Double
        Get
            Return _SAFlowRateCoolingFromUser.Value
        End Get
        Set(value As Double)
            _SAFlowRateCoolingFromUser.Value = value
        End Set
    End Property
    ''' <summary>
    ''' Stored result. Vc uses it for every SAFlowRateIndex value other than fromuser.
    ''' </summary>
    Public Property SAFlowRateCoolingFromPsychrometry As Double
        Get
            Return _SAFlowRateCoolingFromPsychrometry.Value
        End Get
        Set(value As Double)
            _SAFlowRateCoolingFromPsychrometry.Value = value
        End Set
    End Property
    ''' <summary>
    ''' The user flow rate is used only when SAFlowRateIndex is fromuser. Voa's percentage option
    ''' depends on this choice.
    ''' </summary>
    Public ReadOnly Property Vc As Double
        Get
            Return If(SAFlowRateIndex = CoolingSettings.SAFlowRateSource.fromuser, SAFlowRateCoolingFromUser, SAFlowRateCoolingFromPsychrometry)
        End Get
    End Property
#End Region
#Region "Fan Properties"
#Region "Supply Fan"
    Public Property SFAN_Location As CoolingSettings.SupplyFanPosition
        Get
            Return _SFAN_Location.Value
        End Get
        Set(value As SupplyFanPosition)
            _SFAN_Location.Value = value
        End Set
    End Property
    Public Property SFAN_MotorLocation As CoolingSettings.SupplyFanMotorLocation
        Get
            Return _SFAN_MotorLocation.Value
        End Get
        Set(value As SupplyFanMotorLocation)
            _SFAN_MotorLocation.Value = value
        End Set
    End Property
    Public Property SFAN_MechanicalEfficiency As Double
        Get
            Return _SFAN_MechanicalEfficiency.Value
        End Get
        Set(value As Double)
            _SFAN_MechanicalEfficiency.Value = value
        End Set
    End Property
    Public Property SFAN_MotorEfficiency As Double
        Get
            Return _SFAN_MotorEfficiency.Value
        End Get
        Set(value As Double)
            _SFAN_MotorEfficiency.Value = value
        End Set
    End Property
    Public Property SFAN_StaticPressure As Double
        Get
            Return _SFAN_StaticPressure.Value

        End Get
        Set(value As Double)
            _SFAN_StaticPressure.Value = value
        End Set
    End Property
    ''' <summary>
    ''' Converts both efficiencies from percent to fractions and the static pressure from the
    ''' project's pressure unit to code 2802, then divides Ca times pressure by their product. With
    ''' 75 % and 75 % and a converted pressure of 10: 0.02674 × 10 / 0.5625 ≈ 0.475. If either
    ''' efficiency is 0 or less, the result is 0.
    ''' </summary>
    Public ReadOnly Property SFAN_TemperatureDifference As Double
        Get
            Dim eStandard As Double = SFAN_MechanicalEfficiency / 100
            Dim eMotor As Double = SFAN_MotorEfficiency / 100
            If eStandard > 0 AndAlso eMotor > 0 Then
                Dim Pfan As Double = Units.UnitConverter.ConvertAirPressureDrop(SFAN_StaticPressure, Flat.Project.Units.Unit_AirPressureDrop, 2802)
                Dim Ca As Double = 0.02674
                Return Ca * Pfan / (eStandard * eMotor)
            Else
                Return 0
            End If

        End Get

    End Property
#End Region
#Region "Return Fan"
    Public Property RFAN_MechanicalEfficiency As Double
        Get
            Return _RFAN_MechanicalEfficiency.Value

        End Get
        Set(value As Double)
            _RFAN_MechanicalEfficiency.Value = value
        End Set
    End Property
    Public Property RFAN_MotorEfficiency As Double
        Get
            Return _RFAN_MotorEfficiency.Value
        End Get
        Set(value As Double)
            _RFAN_MotorEfficiency.Value = value
        End Set
    End Property
    Public Property RFAN_StaticPressure As Double
        Get
            Return _RFAN_StaticPressure.Value
        End Get
        Set(value As Double)
            _RFAN_StaticPressure.Value = value
        End Set
    End Property
    ''' <summary>
    ''' Same formula as the supply fan, applied to the return fan settings. The 0 fallback likewise
    ''' covers either efficiency being 0 or less.
    ''' </summary>
    Public ReadOnly Property RFAN_TemperatureDifference As Double
        Get
            Dim eStandard As Double = RFAN_MechanicalEfficiency / 100
            Dim eMotor As Double = RFAN_MotorEfficiency / 100
            If eStandard > 0 AndAlso eMotor > 0 Then
                Dim Pfan As Double = Units.UnitConverter.ConvertAirPressureDrop(RFAN_StaticPressure, Flat.Project.Units.Unit_AirPressureDrop, 2802)
                Dim Ca As Double = 0.02674
                Return Ca * Pfan / (eStandard * eMotor)
            Else
                Return 0
            End If
        End Get
    End Property
#End Region

#End Region
#Region "Coil Properties"
    ''' <summary>
    ''' Stored in a plain TDouble, not a unit-aware TDoubleU, so it carries no unit code.
    ''' </summary>
    Public Property CoilBypassFactor As Double
        Get
            Return _CoilBypassFactor.Value
        End Get
        Set(value As Double)
            _CoilBypassFactor.Value = value
        End Set
    End Property
    Public Property CoilCoolingWaterInletTemperature As Double
        Get
            Return _CoilCoolingWaterInletTemperature.Value
        End Get
        Set(value As Double)
            _CoilCoolingWaterInletTemperature.Value = value
        End Set
    End Property
    Public Property CoilCoolingWaterOutletTemperature As Double
        Get
            Return _CoilCoolingWaterOutletTemperature.Value
        End Get
        Set(value As Double)
            _CoilCoolingWaterOutletTemperature.Value = value
        End Set
    End Property
#End Region
#Region "Duct Properties"
    ''' <summary>
    ''' Plain stored value. It is not derived from the fan figures the way
    ''' SDUCT_FrictionTempDifference is.
    ''' </summary>
    Public Property SDUCT_TempDifference As Double
        Get
            Return _SDUCT_TempDifference.Value
        End Get
        Set(value As Double)
            _SDUCT_TempDifference.Value = value
        End Set
    End Property

    Public Property RDUCT_TempDifference As Double
        Get
            Return _RDUCT_TempDifference.Value
        End Get
        Set(value As Double)
            _RDUCT_TempDifference.Value = value
        End Set
    End Property
    ''' <summary>
    ''' Multiplying by both efficiency fractions cancels the divisor in SFAN_TemperatureDifference,
    ''' so with positive efficiencies this is Ca times the converted pressure: 0.02674 × 10 ≈ 0.267
    ''' for a pressure of 10. With either efficiency at 0 or below it is 0.
    ''' </summary>
    Public ReadOnly Property SDUCT_FrictionTempDifference As Double
        Get
            Return SFAN_TemperatureDifference * (SFAN_MotorEfficiency / 100) * (SFAN_MechanicalEfficiency / 100)
        End Get
    End Property
#End Region
    ''' <summary>
    ''' Runs when a segment is added to PsychrometryChartSegments, so the segment can reach this
    ''' data through its back-reference.
    ''' </summary>
    Private Sub _Psychrometrychartsegments_AddedItem(sender As IList(Of PsychrometryChartSegment), item As PsychrometryChartSegment)
        item.PsychrometryData = Me
    End Sub
    ''' <summary>
    ''' Clears the back-reference of a removed segment, so it no longer points at this instance.
    ''' </summary>
    Private Sub _Psychrometrychartsegments_RemovedItem(sender As IList(Of PsychrometryChartSegment), item As PsychrometryChartSegment)
        item.PsychrometryData = Nothing
    End Sub
    ''' <summary>
    ''' Attached only so the results list has handlers. Adding a string has no side effect.
    ''' </summary>
    Private Sub _PsychrometryResults_AddedItem(sender As IList(Of String), item As String)
        'nothing here
    End Sub
    Private Sub _PsychrometryResults_RemovedItem(sender As IList(Of String), item As String)
        'nothing here
    End Sub
    'This Section is for Psychrometry data
#Region "Serialization / Deserialization"
    ''' <summary>
    ''' Main schemas for serialization / deserialization
    ''' </summary>
    Private _SHFSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "N2", Decimal.MinValue, Decimal.MaxValue, 1, "", "", False, "", SchemaInfo.PropType.ReadOnlyNumber, False, "")
    ''' <summary>
    ''' Each read-only computed value here has a schema, and most also have a unit code field. The
    ''' two SHF ratios have no unit field.
    ''' </summary>
    Private _SHF_AfterReheatSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "N2", Decimal.MinValue, Decimal.MaxValue, 1, "", "", False, "", SchemaInfo.PropType.ReadOnlyNumber, False, "")
    ''' <summary>
    ''' Schema and unit used when OADBulbCoolingFromLibrary is shown or stored. A -99 value is not
    ''' filtered by this schema.
    ''' </summary>
    Private _OADBulbCoolingFromLibrarySchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "N1", Decimal.MinValue, Decimal.MaxValue, 1, "", "", False, "", SchemaInfo.PropType.ReadOnlyNumber, False, "")
    Private _OADBulbCoolingFromLibraryUnit As Integer = 201
    Private _OARHCoolingFromLibrarySchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "N1", Decimal.MinValue, Decimal.MaxValue, 1, "", "", False, "", SchemaInfo.PropType.ReadOnlyNumber, False, "")
    Private _OARHCoolingFromLibraryUnit As Integer = 5001

    ''' <summary>
    ''' Pairs the room-sum flow rate with unit code 301, the same code the user and psychrometry
    ''' flow-rate fields use.
    ''' </summary>
    Private _OAFlowRateCalculatedFromRoomsSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "N1", Decimal.MinValue, Decimal.MaxValue, 1, "", "", False, "", SchemaInfo.PropType.ReadOnlyNumber, False, "")
    Private _OAFlowRateCalculatedFromRoomsUnit As Integer = 301

    ''' <summary>
    ''' The two fan temperature rises and the duct friction value share unit code 201, the code the
    ''' temperature fields also use.
    ''' </summary>
    Private _SFAN_TemperatureDifferenceSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "N2", Decimal.MinValue, Decimal.MaxValue, 1, "", "", False, "", SchemaInfo.PropType.ReadOnlyNumber, False, "")
    Private _SFAN_TemperatureDifferenceUnit As Integer = 201

    Private _RFAN_TemperatureDifferenceSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "N2", Decimal.MinValue, Decimal.MaxValue, 1, "", "", False, "", SchemaInfo.PropType.ReadOnlyNumber, False, "")
    Private _RFAN_TemperatureDifferenceUnit As Integer = 201


    ''' <summary>
    ''' Describes SDUCT_FrictionTempDifference, which is computed on each read from the supply fan
    ''' settings.
    ''' </summary>
    Private _SDUCT_FrictionTempDifferenceSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "N2", Decimal.MinValue, Decimal.MaxValue, 1, "", "", False, "", SchemaInfo.PropType.ReadOnlyNumber, False, "")
    Private _SDUCT_FrictionTempDifferenceUnit As Integer = 201


#End Region

End Class
End Namespace
