' RoomAir holds one outdoor-air stream for a room (ventilation or infiltration), keeping its
' quantity, unit, type and schedule in serializable value wrappers. Shared factories fill it from
' project cooling defaults or from the room's heat-load airflows. AirFlowRate turns the stored
' quantity into a total flow in the project's airflow unit, and LitPerS re-expresses that flow.
' The heat-gain methods multiply LitPerS by a coefficient and an outdoor-minus-room difference to
' build 24 hourly values weighted by the schedule multipliers. Room must be set, with a Project,
' before any derived property is read.
Imports VelmeMex.Heating.Cooling

''' <summary>
''' Room air quantities
''' </summary>
Public Class RoomAir
	Implements DataTypes.ISerializable

	Shared Function GetDefaultVentilationFor(ByVal room As Room, ByVal project As HeatingProject) As RoomAir
		Return New RoomAir(room, CoolingSettings.AirType.Ventilation) With {
			.Schedule = project.CoolingSettings.RoomVentilationSchedule,
			.Quantity = project.CoolingSettings.RoomVentilationQuantity,
			.UnitEnum = project.CoolingSettings.RoomVentilationUnitEnum
		}
	End Function


	''' <summary>
	''' The constructor sets Ventilation, but the initializer then overrides Type to Infiltration.
	''' The quantity is the room's heat-load infiltration flow, rounded to two decimals and always
	''' tagged as m3_per_h, and it reuses the ventilation schedule.
	''' </summary>
	Shared Function GetInfiltrationFromHeatload(ByVal room As Room, ByVal project As HeatingProject) As RoomAir
		Return New RoomAir(room, CoolingSettings.AirType.Ventilation) With {
			.Schedule = project.CoolingSettings.RoomVentilationSchedule,
			.Quantity = System.Math.Round(room.Vinf_i_m3_per_h, 2),
			.UnitEnum = CoolingSettings.AirUnit.m3_per_h,
			.Type = CoolingSettings.AirType.Infiltration
		}
	End Function

	''' <summary>
	''' Takes the room's heat-load ventilation flow, rounded to two decimals, in m3_per_h, rather
	''' than the project default quantity and unit.
	''' </summary>
	Shared Function GetVentilationFromHeatload(ByVal room As Room, ByVal project As HeatingProject) As RoomAir
		Return New RoomAir(room, CoolingSettings.AirType.Ventilation) With {
			.Schedule = project.CoolingSettings.RoomVentilationSchedule,
			.Quantity = CDbl(System.Math.Round(room.Vi_m3_per_h, 2)),
			.UnitEnum = CoolingSettings.AirUnit.m3_per_h,
			.Type = CoolingSettings.AirType.Ventilation
		}
	End Function

	''' <summary>
	''' Multiplied by LitPerS and either a dry-bulb difference (sensible) or a humidity-ratio
	''' difference divided by 1000 (latent).
	''' </summary>
	Const AirLoadSensibleCoef As Double = (1.23)
	Const AirLoadLatentCoef As Double = (3010)

#Region "Constructors"

	''' <summary>
	''' Leaves Room as Nothing, so Units, AirFlowRate and the heat-gain methods fail until Room is
	''' assigned.
	''' </summary>
	Public Sub New()
	End Sub

	Public Sub New(ByVal room As Room, ByVal typeair As CoolingSettings.AirType)
		Me.Room = room
		Me.Type = typeair
	End Sub

#End Region

#Region "Properties"

	''' <summary>
	''' The air object database id
	''' </summary>
	Public Property guid() As Guid Implements DataTypes.ISerializable.guid
		Get
			Return Me._guid
		End Get
		Set(ByVal value As Guid)
			Me._guid = value
		End Set
	End Property

	Public Property Room() As Room
		Get
			Return CType(Me._Room, Room)
		End Get
		Set(ByVal Value As Room)
			Me._Room = Value
		End Set
	End Property

	Public ReadOnly Property Units() As Units
		Get
			Return Me.Room.Project.Units
		End Get
	End Property

	Public Property Quantity() As Double
		Get
			Return Me._Quantity.Value
		End Get
		Set(ByVal value As Double)
			Me._Quantity.Value = value
		End Set
	End Property

	Public Property UnitEnum() As CoolingSettings.AirUnit
		Get
			Return CType(Me._UnitEnum.Value, CoolingSettings.AirUnit)
		End Get
		Set(ByVal Value As CoolingSettings.AirUnit)
			Me._UnitEnum.Value = CInt(Value)
		End Set
	End Property

	Public Property Type() As CoolingSettings.AirType
		Get
			Return CType(Me._Type.Value, CoolingSettings.AirType)
		End Get
		Set(ByVal Value As CoolingSettings.AirType)
			Me._Type.Value = CInt(Value)
		End Set
	End Property

	''' <summary>
	''' gets or sets local schedule object
	''' </summary>
	Public Property Schedule() As Schedule
		Get
			Return DirectCast(Me._Schedule.Obj, Schedule)
		End Get
		Set(ByVal Value As Schedule)
			Me._Schedule.Obj = Value
		End Set
	End Property

	''' <summary>
	''' Gets the scheudle name
	''' </summary>
	Public ReadOnly Property ScheduleName() As String
		Get
			Return If(Me.Schedule Is Nothing, "-", Me.Schedule.Name)
		End Get
	End Property

	''' <summary>
	''' Gets the schedule for this object (Array of 24 values or nothing)
	''' </summary>
	Public ReadOnly Property multipliers() As Double()
		Get
			' With no Schedule, the comparison yields Nothing and If treats it as False. Only a
			' schedule with exactly 24 factors is passed on, otherwise Nothing.
			Return If(Me.Schedule?.HourFactors.Length = 24, Me.Schedule?.HourFactors, Nothing)
		End Get
	End Property

	''' <summary>
	''' Returns the Air Flow Rate in the project air flow rate unit
	''' </summary>
	Public ReadOnly Property AirFlowRate() As Double
		Get
			' Per-area and per-person units are scaled first, then converted from the group's
			' source unit code. Example: 2 m3_per_h_per_m2 in a 50 m² room gives 100 before
			' conversion. A unit in neither group falls through and returns Quantity unconverted.
			Dim d As Double = Quantity
			Select Case UnitEnum
				Case CoolingSettings.AirUnit.cfm_per_m2, CoolingSettings.AirUnit.cfm, CoolingSettings.AirUnit.cfm_per_person
					If UnitEnum = CoolingSettings.AirUnit.cfm_per_m2 Then
						d = Quantity * Room.Area
					ElseIf UnitEnum = CoolingSettings.AirUnit.cfm_per_person Then
						d = Quantity * Room.NoOfPersons
					End If
					d = VelmeMex.Units.UnitConverter.Convert(d, 303, Me.Units.Unit_AirFlowRate)

				Case CoolingSettings.AirUnit.ChangesPerHour, CoolingSettings.AirUnit.m3_per_h_per_m2, CoolingSettings.AirUnit.m3_per_h, CoolingSettings.AirUnit.m3_per_h_per_person
					If UnitEnum = CoolingSettings.AirUnit.m3_per_h_per_m2 Then
						d = Quantity * Room.Area
					ElseIf UnitEnum = CoolingSettings.AirUnit.m3_per_h_per_person Then
						d = Quantity * Room.NoOfPersons
					ElseIf UnitEnum = CoolingSettings.AirUnit.ChangesPerHour Then
						d = Quantity * Room.ArchRoom.Volume
					End If
					d = VelmeMex.Units.UnitConverter.Convert(d, 301, Me.Units.Unit_AirFlowRate)
			End Select
			Return d
		End Get
	End Property

	''' <summary>
	''' Returns the Air Flow Rate in Lit/sec
	''' </summary>
	Public ReadOnly Property LitPerS() As Double
		Get
			' Round-trips AirFlowRate from the project unit to code 302, giving the flow the
			' heat-gain formulas use.
			Return VelmeMex.Units.UnitConverter.Convert(AirFlowRate, Me.Units.Unit_AirFlowRate, 302)
		End Get
	End Property

	Public Function GetHeatGainSensibleHourlyValues(ByVal month As Integer, ByVal Key As String) As Cooling.Hourly24Values
		' Key is not read. The weather-file branch yields one value per hourly record of that
		' month. The user branch builds from a single constant.
		Select Case Room.Project.CoolingSettings.OAConditionsSourceEnum
			Case CoolingSettings.OutSideAirConditionsSource.WeatherFile
				' A negative value results when outdoor air is cooler than the room. Example:
				' LitPerS 10 and a 5 degree difference give 1.23 × 10 × 5 = 61.5.
				Dim SensibleHourlyValues = From h As WeatherFiles.ToAirHourly In (Room.Project.Location.GetToAir(month).HourlyValues)
										   Select AirLoadSensibleCoef * LitPerS * (h.DryBulbTemp - Room.DBulb)
				Return (New Hourly24Values(SensibleHourlyValues, Me.multipliers))
			Case Else
				Dim ao = Room.Project.CoolingSettings.OADBulbFromUser
				Return New Hourly24Values(AirLoadSensibleCoef * LitPerS * (ao - Room.DBulb), Me.multipliers)
		End Select
	End Function

	Public Function GetHeatGainLatentHourlyValues(ByVal month As Integer, ByVal Key As String) As Cooling.Hourly24Values
		Select Case Room.Project.CoolingSettings.OAConditionsSourceEnum
			Case CoolingSettings.OutSideAirConditionsSource.WeatherFile
				Dim LatentHourlyValues = From l As WeatherFiles.ToAirHourly In (Room.Project.Location.GetToAir(month).HourlyValues)
										 Select AirLoadLatentCoef * LitPerS * (l.HumidityRatio - Room.W) / 1000
				Return (New Hourly24Values(LatentHourlyValues, Me.multipliers))
			' The user-entered outdoor relative humidity and dry bulb go into a psychrometric
			' call. The value t after that call is the figure subtracted from the room humidity
			' ratio.
			Case Else
				Dim f = Room.Project.CoolingSettings.OARHFromUser
				Dim db = Room.Project.CoolingSettings.OADBulbFromUser
				Dim t As Double = 0.0#
				Dim w As Double = WeatherFiles.WeatherCalculations.PsycTWetBulb(db, f, t, 101)
				Return (New Hourly24Values(AirLoadLatentCoef * LitPerS * (t - Room.W) / 1000, Me.multipliers))

		End Select
	End Function

	Public Shared Function GetSample(ByVal room As Room) As RoomAir
		Return New RoomAir(room, CoolingSettings.AirType.Ventilation) With {
			.Quantity = 3.0#,
			.UnitEnum = CoolingSettings.AirUnit.cfm
		}
	End Function

	''' <summary>
	''' Only Quantity and UnitEnum are compared, within 0.001, while Type, Schedule and Room are
	''' ignored. A Nothing argument throws.
	''' </summary>
	Public Function IsEqualTo(ByVal air As RoomAir) As Boolean
		Return If(Math.Util.DoublesAreEqual(Me.Quantity, air.Quantity, 0.001) AndAlso Math.Util.DoublesAreEqual(CDbl(Me.UnitEnum), CDbl(air.UnitEnum), 0.001), True, False)
	End Function

#End Region

#Region "Private variables"

	''' <summary>
	''' Each instance gets a fresh id, and the guid setter replaces it when a stored object is
	''' loaded.
	''' </summary>
	Private _guid As Guid = Guid.NewGuid()
	''' <summary>
	''' Held as Object and cast back to Room on read.
	''' </summary>
	Private _Room As Object
	''' <summary>
	''' Starts at integer 1 until the constructor or an initializer assigns Type.
	''' </summary>
	Private _Type As New DataTypes.TInteger(CInt(1))
	Private _Quantity As New DataTypes.TDouble()
	Private _UnitEnum As New DataTypes.TInteger()
	Private _Schedule As New DataTypes.ObjectReference()
	Private _AirFlowRateSchema As DataTypes.SchemaInfo = DataTypes.SchemaInfo.GetSchemaInfo(0, "Q", "N2", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "Cat_BasicData", DataTypes.SchemaInfo.PropType.Calculated, True, "")
	Private _AirFlowRateUnit As Integer = 301

#End Region

End Class
