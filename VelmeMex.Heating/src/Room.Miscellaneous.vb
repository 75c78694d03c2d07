Imports VelmeMex.Heating.Cooling

''' <summary>
''' Room Miscellaneous data
''' </summary>
Public Class RoomMiscellaneous
	Implements DataTypes.ISerializable

#Region "Constructors"

	''' <summary>
	''' Room stays Nothing here; SensibleWatt and LatentWatt need it set when their unit is per
	''' area.
	''' </summary>
	Public Sub New()
	End Sub

	Public Sub New(ByVal Room As Room)
		Me.Room = Room
	End Sub

#End Region

#Region "Properties"

	''' <summary>
	''' The miscellaneous object database id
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
	''' The room ownes this object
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
	''' Gets or sets the object name
	''' </summary>
	Public Property Name() As String
		Get
			Return Me._Name.Value
		End Get
		Set(ByVal value As String)
			Me._Name.Value = value
		End Set
	End Property

	''' <summary>
	''' Gets or sets the sensible quantity value
	''' </summary>
	Public Property SensibleValue() As Double
		Get
			Return Me._SensibleValue.Value
		End Get
		Set(ByVal value As Double)
			Me._SensibleValue.Value = value
		End Set
	End Property

	''' <summary>
	''' Gets or sets the sensible unit value
	''' </summary>
	Public Property SensibleUnitEnum() As CoolingSettings.InternalLoadUnit
		Get
			Return CType(Me._SensibleUnitEnum.Value, CoolingSettings.InternalLoadUnit)
		End Get
		Set(ByVal value As CoolingSettings.InternalLoadUnit)
			Me._SensibleUnitEnum.Value = CInt(value)
		End Set
	End Property

	''' <summary>
	''' Gets the sensible power in watts
	''' </summary>
	Public ReadOnly Property SensibleWatt() As Double
		Get
			' Any unit other than Watt is read as per floor area and needs Room set. For example,
			' 5 with Watt_per_m2 in a 30 m2 room gives 150 W.
			If Me.SensibleUnitEnum = CoolingSettings.InternalLoadUnit.Watt Then
				Return Me.SensibleValue
			Else
				Return Me.Room.Area * Me.SensibleValue
			End If
		End Get
	End Property


	''' <summary>
	''' Gets or sets the latent quantity value
	''' </summary>
	Public Property LatentValue() As Double
		Get
			Return Me._LatentValue.Value
		End Get
		Set(ByVal value As Double)
			Me._LatentValue.Value = value
		End Set
	End Property

	''' <summary>
	''' Gets or sets the latent unit value
	''' </summary>
	Public Property LatentUnitEnum() As CoolingSettings.InternalLoadUnit
		Get
			Return CType(Me._LatentUnitEnum.Value, CoolingSettings.InternalLoadUnit)
		End Get
		Set(ByVal value As CoolingSettings.InternalLoadUnit)
			Me._LatentUnitEnum.Value = CInt(value)
		End Set
	End Property

	''' <summary>
	''' Gets the latent power in watts
	''' </summary>
	Public ReadOnly Property LatentWatt() As Double
		Get
			' Latent uses its own unit, independent of the sensible one, so one can be per area
			' while the other is absolute.
			If Me.LatentUnitEnum = CoolingSettings.InternalLoadUnit.Watt Then
				Return Me.LatentValue
			Else
				Return Me.Room.Area * Me.LatentValue
			End If
		End Get
	End Property


	''' <summary>
	''' Gets or sets the radiant fraction (0-100%)
	''' </summary>
	Public Property RadiantFraction() As Double
		Get
			Return Me._RadiantFraction.Value
		End Get
		Set(ByVal Value As Double)
			Me._RadiantFraction.Value = Value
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
			' This is Nothing when the schedule is missing or does not hold exactly 24 hour
			' factors.
			Return If(Me.Schedule?.HourFactors.Length = 24, Me.Schedule?.HourFactors, Nothing)
		End Get
	End Property

#End Region

#Region "Private variables"

	Private _guid As Guid = Guid.NewGuid()
	Private _Room As Object
	Private _Name As New DataTypes.TString("Name", True)
	Private _SensibleValue As New DataTypes.TDouble(0)
	Private _SensibleUnitEnum As New DataTypes.TInteger(CInt(CoolingSettings.InternalLoadUnit.Watt), )
	Private _LatentValue As New DataTypes.TDouble(0)
	Private _LatentUnitEnum As New DataTypes.TInteger(CInt(CoolingSettings.InternalLoadUnit.Watt), )
	''' <summary>
	''' It starts at 50, so a new object splits sensible gain evenly between radiant and convective.
	''' It is limited to 0..100.
	''' </summary>
	Private _RadiantFraction As New DataTypes.TDoubleU(50, 5001, , "N1", 0, 100, , , , , , , False)
	Private _Schedule As New DataTypes.ObjectReference()
	Private _SensibleWattSchema As DataTypes.SchemaInfo = DataTypes.SchemaInfo.GetSchemaInfo(0, "P", "N0", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "Cat_BasicData", DataTypes.SchemaInfo.PropType.Calculated, True, "")
	Private _SensibleWattUnit As Integer = 4201
	Private _LatentWattSchema As DataTypes.SchemaInfo = DataTypes.SchemaInfo.GetSchemaInfo(0, "P", "N0", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "Cat_BasicData", DataTypes.SchemaInfo.PropType.Calculated, True, "")
	Private _LatentWattUnit As Integer = 4201

#End Region

#Region "Shared methods"

	''' <summary>
	''' Gets a sample miscellaneous object for the given room
	''' </summary>
	Public Shared Function GetSample(ByVal room As Room) As RoomMiscellaneous
		' Sample values are absolute watts, so the sample does not depend on room area.
		Return New RoomMiscellaneous(room) With {
			.RadiantFraction = 50,
			.SensibleValue = 100,
			.LatentValue = 100,
			.LatentUnitEnum = CoolingSettings.InternalLoadUnit.Watt,
			.SensibleUnitEnum = CoolingSettings.InternalLoadUnit.Watt
		}
	End Function

	''' <summary>
	''' Gets the miscellaneous object for the given room with the project defaults
	''' </summary>
	Public Shared Function GetDefaultFor(ByVal room As Room, ByVal project As HeatingProject) As RoomMiscellaneous
		' Both project quantities are per square metre, so both units are fixed to Watt_per_m2 to
		' match.
		Return New RoomMiscellaneous(room) With {
			.Name = project.CoolingSettings.RoomMiscName,
			.Schedule = project.CoolingSettings.RoomMiscSchedule,
			.SensibleValue = project.CoolingSettings.RoomMiscSensibleWattPerM2,
			.SensibleUnitEnum = CoolingSettings.InternalLoadUnit.Watt_per_m2,
			.RadiantFraction = project.CoolingSettings.RoomMiscRadiantFraction,
			.LatentValue = project.CoolingSettings.RoomMiscLatentWattPerM2,
			.LatentUnitEnum = CoolingSettings.InternalLoadUnit.Watt_per_m2
		}
	End Function

#End Region

#Region "Instance methods"

	''' <summary>
	''' Only the sensible part is split by RadiantFraction, which is a percentage. For example, 50 %
	''' of 150 W gives 75 W radiant.
	''' </summary>
	Public Function GetHeatGainRadiantHourlyValues(ByVal month As Integer) As Hourly24Values
		Return New Hourly24Values(Me.RadiantFraction * Me.SensibleWatt / 100, Me.multipliers)
	End Function

	''' <summary>
	''' This is the rest of the radiant part, so radiant plus convective always equals SensibleWatt.
	''' </summary>
	Public Function GetHeatgainConvectiveHourlyValues(ByVal month As Integer) As Hourly24Values
		Return New Hourly24Values((100 - Me.RadiantFraction) * Me.SensibleWatt / 100, Me.multipliers)
	End Function

	''' <summary>
	''' Latent gain is not split into radiant and convective. The whole LatentWatt follows the same
	''' schedule multipliers as the sensible gain.
	''' </summary>
	Public Function GetHeatGainLatentHourlyValues(ByVal month As Integer) As Hourly24Values
		Return New Hourly24Values(Me.LatentWatt, Me.multipliers)
	End Function

	Public Function GetCoolingLoadRadiant(ByVal month As Integer) As HourlyComponent
		Return Nothing
	End Function

	Public Function GetCoolingLoadConvective(ByVal month As Integer) As HourlyComponent
		Return Nothing
	End Function

#End Region

End Class
