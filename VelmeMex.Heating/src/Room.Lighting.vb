''' <summary>
''' Room lighting data
''' </summary>
Public Class RoomLighting
	Implements DataTypes.ISerializable

#Region "Constructors"

	''' <summary>
	''' Room stays Nothing here; set it before reading Watt with a per-area unit.
	''' </summary>
	Public Sub New()
	End Sub

	Public Sub New(ByVal room As Room)
		Me.Room = room
	End Sub

#End Region

#Region "Properties"

	''' <summary>
	''' Gets or sets the room ownes in object
	''' </summary>
	Public Property Room() As Room
		Get
			Return CType(Me._Room, Room)
		End Get
		Set(ByVal value As Room)
			Me._Room = value
		End Set
	End Property

	''' <summary>
	''' Gets or sets the object database id
	''' </summary>
	Public Property guid() As Guid Implements DataTypes.ISerializable.guid
		Get
			Return Me._guid
		End Get
		Set(ByVal value As Guid)
			Me._guid = value
		End Set
	End Property

	''' <summary>
	''' Gets or set the name of the lighting object
	''' </summary>
	Public Property Name() As String
		Get
			Return Me._Name.Value
		End Get
		Set(ByVal value As String)
			Me._Name.Value = value
		End Set
	End Property

	Private _Name As New DataTypes.TString("LED luminaire", True)

	''' <summary>
	''' Gets or sets the quantity value
	''' </summary>
	Public Property Quantity() As Double
		Get
			Return Me._Quantity.Value
		End Get
		Set(ByVal value As Double)
			Me._Quantity.Value = value
		End Set
	End Property

	''' <summary>
	''' Gets or sets the unit value
	''' </summary>
	Public Property UnitEnum() As CoolingSettings.InternalLoadUnit
		Get
			Return CType(Me._UnitEnum.Value, CoolingSettings.InternalLoadUnit)
		End Get
		Set(ByVal value As CoolingSettings.InternalLoadUnit)
			Me._UnitEnum.Value = CInt(value)
		End Set
	End Property

	''' <summary>
	''' Gets the lighting power in watts
	''' </summary>
	Public ReadOnly Property Watt() As Double
		Get
			' Every unit other than Watt is read as per floor area. For example, 10 with
			' Watt_per_m2 in a 20 m2 room gives 200 W.
			If Me.UnitEnum = CoolingSettings.InternalLoadUnit.Watt Then
				Return Me.Quantity
			Else
				Return Me.Room.Area * Me.Quantity
			End If
		End Get
	End Property

	Public Property RadiantFraction() As Double
		Get
			Return Me._RadiantFraction.Value
		End Get
		Set(ByVal value As Double)
			Me._RadiantFraction.Value = value
		End Set
	End Property

	Public Property BallastFactor() As Double
		Get
			Return Me._BallastFactor.Value
		End Get
		Set(ByVal value As Double)
			Me._BallastFactor.Value = value
		End Set
	End Property

	''' <summary>
	''' Radiant fraction is limited to 0..100 and starts at 100, so a new object is all radiant
	''' until it is set.
	''' </summary>
	Private _RadiantFraction As New DataTypes.TDoubleU(100, 5001, , "N1", 0, 100)
	Private _BallastFactor As New DataTypes.TDouble()
	''' <summary>
	''' Gets or sets the schedule object
	''' </summary>
	Public Property Schedule() As Schedule
		Get
			Return DirectCast(Me._Schedule.Obj, Schedule)
		End Get
		Set(ByVal value As Schedule)
			Me._Schedule.Obj = value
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
			' A missing schedule, or one whose HourFactors has any length other than 24, yields
			' Nothing rather than a partial array.
			Return If(Me.Schedule?.HourFactors.Length = 24, Me.Schedule?.HourFactors, Nothing)
		End Get
	End Property

	''' <summary>
	''' RadiantFraction is a percentage, so the split divides by 100. For example, 40 % of 200 W
	''' gives 80 W radiant.
	''' </summary>
	Public Function GetHeatGainRadiantHourlyValues(ByVal month As Integer) As Cooling.Hourly24Values
		Return (New Cooling.Hourly24Values(Me.RadiantFraction * Me.Watt / 100, Me.multipliers))
	End Function

	''' <summary>
	''' This is the rest of the radiant part, so the two always add up to Watt. With 40 % of 200 W
	''' this gives 120 W.
	''' </summary>
	Public Function GetHeatGainConvectiveHourlyValues(ByVal month As Integer) As Cooling.Hourly24Values
		Return (New Cooling.Hourly24Values((100 - Me.RadiantFraction) * Me.Watt / 100, Me.multipliers))
	End Function

	Public Function GetCoolingLoadRadiant(ByVal month As Integer) As Cooling.HourlyComponent
		Return Nothing
	End Function

	Public Function GetCoolingLoadConvective(ByVal Month As Integer) As Cooling.HourlyComponent
		Return Nothing
	End Function

#End Region

#Region "Private variables"

	Private _guid As Guid = Guid.NewGuid()
	Private _Room As Object
	Private _Quantity As New DataTypes.TDouble(0)
	Private _UnitEnum As New DataTypes.TInteger(CInt(CoolingSettings.InternalLoadUnit.Watt), )
	Private _Schedule As New DataTypes.ObjectReference()
	Private _WattSchema As DataTypes.SchemaInfo = DataTypes.SchemaInfo.GetSchemaInfo(0, "P", "N0", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "Cat_BasicData", DataTypes.SchemaInfo.PropType.Calculated, True, "")
	Private _WattUnit As Integer = 4201

#End Region

#Region "Shared methods"

	''' <summary>
	''' Gets a sample lighting object for the given room
	''' </summary>
	Public Shared Function GetSample(ByVal room As Room) As RoomLighting
		Return New RoomLighting(room) With {
			.RadiantFraction = 50,
			.Quantity = 4,
			.BallastFactor = 0.4,
			.UnitEnum = CoolingSettings.InternalLoadUnit.Watt
		}
	End Function

	''' <summary>
	''' Gets the lighting object for the given room with the project defaults
	''' </summary>
	Public Shared Function GetDefaultFor(ByVal room As Room, ByVal project As HeatingProject) As RoomLighting
		' The project quantity is per square metre, so the unit is fixed to Watt_per_m2 to match.
		' Name keeps its field default.
		Return New RoomLighting(room) With {
			.Schedule = project.CoolingSettings.RoomLightingSchedule,
			.Quantity = project.CoolingSettings.RoomLightingWattPerM2,
			.UnitEnum = CoolingSettings.InternalLoadUnit.Watt_per_m2,
			.RadiantFraction = project.CoolingSettings.RoomLightingRadiantFraction,
			.BallastFactor = project.CoolingSettings.RoomLightingBallastFactor
		}
	End Function

#End Region

End Class
