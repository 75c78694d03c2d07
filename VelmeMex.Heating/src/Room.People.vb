''' <summary>
''' Room people data: how many people occupy a room, what they do and when, and the heat each
''' person gives off (sensible and latent, ASHRAE Fundamentals, heat gain from occupants).
''' </summary>
Public Class RoomPeople
	Implements DataTypes.ISerializable

#Region "Constructors"

	''' <summary>
	''' Room stays Nothing here; set it before reading NoOfPeople with a per-area unit.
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
	''' Gets or sets the quantity: a number of persons or the floor area per person, as UnitEnum
	''' says.
	''' </summary>
	Public Property Quantity() As Double
		Get
			Return Me._Quantity.Value
		End Get
		Set(ByVal value As Double)
			Me._Quantity.Value = value
		End Set
	End Property

	Public Property UnitEnum() As CoolingSettings.PeopleUnit
		Get
			Return CType(Me._UnitEnum.Value, CoolingSettings.PeopleUnit)
		End Get
		Set(ByVal value As CoolingSettings.PeopleUnit)
			Me._UnitEnum.Value = CInt(value)
		End Set
	End Property

	''' <summary>
	''' The number of people. Per-area quantities are rounded up: 25 m² at 10 m²/person gives 3.
	''' A quantity of 0 m²/person gives none.
	''' </summary>
	Public ReadOnly Property NoOfPeople() As Integer
		Get
			If Me.UnitEnum = CoolingSettings.PeopleUnit.NoOfPersons Then
				Return CInt(System.Math.Round(Me.Quantity))
			ElseIf Me.Quantity > 0 AndAlso Me.Room IsNot Nothing Then
				Return CInt(System.Math.Ceiling(System.Math.Round(Me.Room.Area / Me.Quantity, 6)))
			Else
				Return 0
			End If
		End Get
	End Property

	''' <summary>
	''' What the people do. Only the activity's Id is stored.
	''' </summary>
	Public Property Activity() As Climatisation.Libraries.Activity
		Get
			Return Climatisation.Libraries.ActivitiesLibrary.Instance.Activities.FirstOrDefault(Function(a) a.Id = Me._ActivityId.Value)
		End Get
		Set(ByVal value As Climatisation.Libraries.Activity)
			Me._ActivityId.Value = If(value Is Nothing, 0, value.Id)
		End Set
	End Property

	Public ReadOnly Property ActivityName() As String
		Get
			Return If(Me.Activity?.Name, "-")
		End Get
	End Property

	''' <summary>
	''' Sensible heat per person [W]; 75 W for moderately active office work.
	''' </summary>
	Public Property SensibleWattPerPerson() As Double
		Get
			Return Me._SensibleWattPerPerson.Value
		End Get
		Set(ByVal value As Double)
			Me._SensibleWattPerPerson.Value = value
		End Set
	End Property

	''' <summary>
	''' Latent heat per person [W]; 55 W for moderately active office work.
	''' </summary>
	Public Property LatentWattPerPerson() As Double
		Get
			Return Me._LatentWattPerPerson.Value
		End Get
		Set(ByVal value As Double)
			Me._LatentWattPerPerson.Value = value
		End Set
	End Property

	''' <summary>
	''' Share of the sensible heat given off as radiation [%]; 58 % with low air velocity.
	''' </summary>
	Public Property RadiantFraction() As Double
		Get
			Return Me._RadiantFraction.Value
		End Get
		Set(ByVal value As Double)
			Me._RadiantFraction.Value = value
		End Set
	End Property

	Public Property Schedule() As Schedule
		Get
			Return DirectCast(Me._Schedule.Obj, Schedule)
		End Get
		Set(ByVal value As Schedule)
			Me._Schedule.Obj = value
		End Set
	End Property

	Public ReadOnly Property ScheduleName() As String
		Get
			Return If(Me.Schedule Is Nothing, "-", Me.Schedule.Name)
		End Get
	End Property

	''' <summary>
	''' The schedule's 24 hour factors, or Nothing without a full schedule.
	''' </summary>
	Public ReadOnly Property multipliers() As Double()
		Get
			Return If(Me.Schedule?.HourFactors.Length = 24, Me.Schedule?.HourFactors, Nothing)
		End Get
	End Property

	''' <summary>
	''' The sensible heat of all people in the room [W].
	''' </summary>
	Public ReadOnly Property SensibleWatt() As Double
		Get
			Return Me.NoOfPeople * Me.SensibleWattPerPerson
		End Get
	End Property

	''' <summary>
	''' The radiant part of the sensible heat: 58 % of 10 people at 75 W gives 435 W.
	''' </summary>
	Public Function GetHeatGainRadiantHourlyValues(ByVal month As Integer) As Cooling.Hourly24Values
		Return New Cooling.Hourly24Values(Me.RadiantFraction * Me.SensibleWatt / 100, Me.multipliers)
	End Function

	''' <summary>
	''' The rest of the sensible heat, so radiant and convective add up to SensibleWatt.
	''' </summary>
	Public Function GetHeatGainConvectiveHourlyValues(ByVal month As Integer) As Cooling.Hourly24Values
		Return New Cooling.Hourly24Values((100 - Me.RadiantFraction) * Me.SensibleWatt / 100, Me.multipliers)
	End Function

	''' <summary>
	''' The latent heat of all people in the room, which is an instant cooling load.
	''' </summary>
	Public Function GetHeatGainLatentHourlyValues(ByVal month As Integer) As Cooling.Hourly24Values
		Return New Cooling.Hourly24Values(Me.NoOfPeople * Me.LatentWattPerPerson, Me.multipliers)
	End Function

#End Region

#Region "Private variables"

	Private _guid As Guid = Guid.NewGuid()
	Private _Room As Object
	Private _Quantity As New DataTypes.TDouble(0)
	Private _UnitEnum As New DataTypes.TInteger(CInt(CoolingSettings.PeopleUnit.NoOfPersons), )
	Private _ActivityId As New DataTypes.TInteger(7)
	Private _SensibleWattPerPerson As New DataTypes.TDouble(75)
	Private _LatentWattPerPerson As New DataTypes.TDouble(55)
	Private _RadiantFraction As New DataTypes.TDoubleU(58, 5001, , "N1", 0, 100)
	Private _Schedule As New DataTypes.ObjectReference()

#End Region

#Region "Shared methods"

	''' <summary>
	''' Gets a sample people object for the given room: two persons.
	''' </summary>
	Public Shared Function GetSample(ByVal room As Room) As RoomPeople
		Return New RoomPeople(room) With {
			.Quantity = 2,
			.UnitEnum = CoolingSettings.PeopleUnit.NoOfPersons
		}
	End Function

	''' <summary>
	''' Gets the people object for the given room with the project defaults: the project's floor
	''' area per person, activity and schedule.
	''' </summary>
	Public Shared Function GetDefaultFor(ByVal room As Room, ByVal project As HeatingProject) As RoomPeople
		Dim people As New RoomPeople(room) With {
			.Schedule = project.CoolingSettings.RoomPeopleSchedule,
			.Quantity = project.CoolingSettings.RoomPeopleM2PerPerson,
			.UnitEnum = CoolingSettings.PeopleUnit.m2_per_person
		}
		Dim activity = project.CoolingSettings.RoomPeopleActivity
		If activity IsNot Nothing Then people._ActivityId.Value = activity.Id
		Return people
	End Function

#End Region

End Class
