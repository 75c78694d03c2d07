' Models a named hourly schedule for a heating project: a dictionary of hour percentages keyed 1
' to 24. It exposes those percentages as the Percent1 to Percent24 properties and as arrays of raw
' percents and 0 to 1 factors. The named constructor attaches the project and fills every hour
' with 100. The parameterless one leaves the dictionary empty and the project unset, so both must
' be supplied before NoOfLoadsApplied or the hourly reads give meaningful results.
' NoOfLoadsApplied asks the project for its load lists and counts entries that point at this
' schedule, and GetChart draws the hourly values as a stepped line.
Imports VelmeMex.Applications
Imports VelmeMex.Data
Imports VelmeMex.DataTypes
Imports VelmeMex.Drawings.Charts

Public Class Schedule
	Implements ISerializable
	Implements IHasResources

	''' <summary>
	''' Each instance gets a fresh identity, which can be replaced through the ISerializable.guid
	''' setter.
	''' </summary>
	Private _guid As Global.System.Guid = Global.System.Guid.NewGuid
	''' <summary>
	''' Declared without a type, so the field holds Object; only the Project property gives it the
	''' HeatingProject type.
	''' </summary>
	Private _Project
	Private _Name As TString = New TString("Name", True, "NAME", "", "Cat_General", SchemaInfo.PropType.Text, "")
	Private _FirstMonth As TInteger = New TInteger(1, "", "N0", Decimal.MinValue, Decimal.MaxValue, 1, "FIRS_MONTH", "", True, "Cat_General", SchemaInfo.PropType.Numeric, "")
	Private _LastMonth As TInteger = New TInteger(12, "", "N0", Decimal.MinValue, Decimal.MaxValue, 1, "LAST_MONTH", "", True, "Cat_General", SchemaInfo.PropType.Numeric, "")
	''' <summary>
	''' Maps hour number to percentage. It stays empty after the parameterless constructor, and the
	''' named constructor fills it.
	''' </summary>
	Private _HourPercents As TDictionary(Of Integer, Double) = New TDictionary(Of Integer, Double)
	Private _NoOfLoadsAppliedSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "N0", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "Cat_General", SchemaInfo.PropType.Basic, False, "")
	''' <summary>
	''' The 24 percent schemas below are built with identical arguments and differ only in the hour
	''' they are named for.
	''' </summary>
	Private _Percent1Schema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "N1", 0D, 100D, 10D, "", "", False, "Cat_Percent", SchemaInfo.PropType.Basic, True, "")
	Private _Percent2Schema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "N1", 0D, 100D, 10D, "", "", False, "Cat_Percent", SchemaInfo.PropType.Basic, True, "")
	Private _Percent3Schema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "N1", 0D, 100D, 10D, "", "", False, "Cat_Percent", SchemaInfo.PropType.Basic, True, "")
	Private _Percent4Schema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "N1", 0D, 100D, 10D, "", "", False, "Cat_Percent", SchemaInfo.PropType.Basic, True, "")
	Private _Percent5Schema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "N1", 0D, 100D, 10D, "", "", False, "Cat_Percent", SchemaInfo.PropType.Basic, True, "")
	Private _Percent6Schema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "N1", 0D, 100D, 10D, "", "", False, "Cat_Percent", SchemaInfo.PropType.Basic, True, "")
	Private _Percent7Schema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "N1", 0D, 100D, 10D, "", "", False, "Cat_Percent", SchemaInfo.PropType.Basic, True, "")
	Private _Percent8Schema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "N1", 0D, 100D, 10D, "", "", False, "Cat_Percent", SchemaInfo.PropType.Basic, True, "")
	Private _Percent9Schema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "N1", 0D, 100D, 10D, "", "", False, "Cat_Percent", SchemaInfo.PropType.Basic, True, "")
	Private _Percent10Schema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "N1", 0D, 100D, 10D, "", "", False, "Cat_Percent", SchemaInfo.PropType.Basic, True, "")
	Private _Percent11Schema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "N1", 0D, 100D, 10D, "", "", False, "Cat_Percent", SchemaInfo.PropType.Basic, True, "")
	Private _Percent12Schema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "N1", 0D, 100D, 10D, "", "", False, "Cat_Percent", SchemaInfo.PropType.Basic, True, "")
	Private _Percent13Schema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "N1", 0D, 100D, 10D, "", "", False, "Cat_Percent", SchemaInfo.PropType.Basic, True, "")
	Private _Percent14Schema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "N1", 0D, 100D, 10D, "", "", False, "Cat_Percent", SchemaInfo.PropType.Basic, True, "")
	Private _Percent15Schema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "N1", 0D, 100D, 10D, "", "", False, "Cat_Percent", SchemaInfo.PropType.Basic, True, "")
	Private _Percent16Schema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "N1", 0D, 100D, 10D, "", "", False, "Cat_Percent", SchemaInfo.PropType.Basic, True, "")
	Private _Percent17Schema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "N1", 0D, 100D, 10D, "", "", False, "Cat_Percent", SchemaInfo.PropType.Basic, True, "")
	Private _Percent18Schema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "N1", 0D, 100D, 10D, "", "", False, "Cat_Percent", SchemaInfo.PropType.Basic, True, "")
	Private _Percent19Schema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "N1", 0D, 100D, 10D, "", "", False, "Cat_Percent", SchemaInfo.PropType.Basic, True, "")
	Private _Percent20Schema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "N1", 0D, 100D, 10D, "", "", False, "Cat_Percent", SchemaInfo.PropType.Basic, True, "")
	Private _Percent21Schema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "N1", 0D, 100D, 10D, "", "", False, "Cat_Percent", SchemaInfo.PropType.Basic, True, "")
	Private _Percent22Schema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "N1", 0D, 100D, 10D, "", "", False, "Cat_Percent", SchemaInfo.PropType.Basic, True, "")
	Private _Percent23Schema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "N1", 0D, 100D, 10D, "", "", False, "Cat_Percent", SchemaInfo.PropType.Basic, True, "")
	Private _Percent24Schema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "N1", 0D, 100D, 10D, "", "", False, "Cat_Percent", SchemaInfo.PropType.Basic, True, "")

	Public Sub New()
	End Sub

	Public Sub New(name As String, project As HeatingProject)
		Me.Name = name
		Me.Project = project
		' Adds keys 1 through 24 in ascending order, each at 100 percent. Add throws on an
		' existing key, so this relies on the dictionary being fresh.
		Enumerable.Range(1, 24).ToList.ForEach(Sub(i) HourPercents.Add(i, 100))
	End Sub

#Region "Persistance properties"

	Public Property guid As Global.System.Guid Implements ISerializable.guid
		Get
			Return _guid
		End Get
		Set
			_guid = Value
		End Set
	End Property

	Public Property Project As HeatingProject
		Get
			Return _Project
		End Get
		Set
			_Project = Value
		End Set
	End Property

	''' <summary>
	''' Reads and writes go through the TString wrapper's Value. FirstMonth and LastMonth follow the
	''' same pattern with TInteger.
	''' </summary>
	Public Property Name As String
		Get
			Return _Name.Value
		End Get
		Set
			_Name.Value = Value
		End Set
	End Property


	Public Property FirstMonth As Integer
		Get
			Return _FirstMonth.Value
		End Get
		Set
			_FirstMonth.Value = Value
		End Set
	End Property


	Public Property LastMonth As Integer
		Get
			Return _LastMonth.Value
		End Get
		Set
			_LastMonth.Value = Value
		End Set
	End Property

	''' <summary>
	''' Counts entries across the project's five load lists whose Schedule is this very instance,
	''' compared by reference with Is rather than by content. An entry present in two lists is
	''' counted twice. Project must be set, because with the parameterless constructor it is Nothing
	''' and the first call here throws.
	''' </summary>
	Public ReadOnly Property NoOfLoadsApplied As Integer
		Get
			Dim peopleLoadsApplied As Integer
			Dim lsPeopleLoads As IList(Of RoomPeople) = Project.GetBuildingInternalLoadsFromPeople
			' An empty list gives 0 either way; the branch only skips the query.
			If lsPeopleLoads.Any Then
				peopleLoadsApplied = (From p In lsPeopleLoads.ToList Where p.Schedule Is Me).Count
			Else
				peopleLoadsApplied = 0
			End If

			Dim lightLoadsApplied As Integer
			Dim lsLightingLoads As IList(Of RoomLighting) = Project.GetBuildingInternalLoadsFromLighting
			If lsLightingLoads.Any Then
				lightLoadsApplied = (From l In lsLightingLoads.ToList Where l.Schedule Is Me).Count
			Else
				lightLoadsApplied = 0
			End If

			Dim miscLoadsApplied As Integer
			Dim lsMiscLoads As IList(Of RoomMiscellaneous) = Project.GetBuildingInternalLoadsFromMiscellaneous
			If lsMiscLoads.Any Then
				miscLoadsApplied = (From l In lsMiscLoads.ToList Where l.Schedule Is Me).Count
			Else
				miscLoadsApplied = 0
			End If

			Dim airFromVentilatiomn As Integer
			Dim lsAirFromVentilation As IList(Of RoomAir) = Project.GetBuildingAirLoadsFromVentilation
			If lsAirFromVentilation.Any Then
				airFromVentilatiomn = (From l In lsAirFromVentilation.ToList Where l.Schedule Is Me).Count
			Else
				airFromVentilatiomn = 0
			End If

			Dim airFromInfiltration As Integer
			Dim lsAirFromInfiltration As IList(Of RoomAir) = Project.GetBuildingAirLoadsFromInfiltration
			If lsAirFromInfiltration.Any Then
				airFromInfiltration = (From l In lsAirFromInfiltration.ToList Where l.Schedule Is Me).Count
			Else
				airFromInfiltration = 0
			End If

			' Example: two people entries and one ventilation entry using this schedule give 2 + 0
			' + 0 + 1 + 0 = 3.
			Return peopleLoadsApplied + lightLoadsApplied + miscLoadsApplied + airFromVentilatiomn + airFromInfiltration
		End Get
	End Property

	''' <summary>
	''' Returns the field itself rather than a copy, so a caller editing it changes this schedule
	''' directly.
	''' </summary>
	Public ReadOnly Property HourPercents As Dictionary(Of Integer, Double)
		Get
			Return _HourPercents
		End Get
	End Property

	''' <summary>
	''' Scales percentages to fractions, so 50 becomes 0.5 and 100 becomes 1. The array has one
	''' element per dictionary entry, in the order the dictionary yields its values rather than
	''' sorted by key.
	''' </summary>
	Public ReadOnly Property HourFactors As Double()
		Get
			Dim temp As Double() = (From v In _HourPercents.Values).ToArray
			For i = 0 To temp.Length - 1
				temp(i) = temp(i) / 100
			Next
			Return temp
		End Get
	End Property


	''' <summary>
	''' Builds a new array on every read, and each Percent getter reads it twice.
	''' </summary>
	Public ReadOnly Property HourValues As Double()
		Get
			Return (From v In _HourPercents.Values).ToArray
		End Get
	End Property

#End Region


	''' <summary>
	''' The axes are fixed whatever the values: hours 0 to 24 with 24 main grid lines, and percent 0
	''' to 100 with 10 divisions.
	''' </summary>
	Public Function GetChart() As Chart
		Dim numMainGrids As Integer = 24
		Dim numGridsDivisions As Integer = 10
		Dim title = String.Format("{0}", Name)
		Dim valueTitle As String = SimpleLocalization.L("Percent %", "Ποσοστό %")
		Dim hourTitle As String = SimpleLocalization.L("Hour", "Ωρα")
		Dim chrt As LineChart = New LineChart(title, 150, 100, hourTitle, 0, 24, numMainGrids, "N0", True, valueTitle, 0, 100, numGridsDivisions, "N0", True, , , 2, 2.5, 2.5, 4, False)


		' The line is drawn only when at least 24 values exist. An empty schedule from the
		' parameterless constructor therefore yields axes alone, and any entries past the 24th are
		' ignored.
		If HourValues.Length > 23 Then
			Dim pl As New Geometry.Polyline(False)

			Dim val As Double = 0
			' Each hour becomes a flat segment from x = i to x = i + 1 at its value, so
			' consecutive hours form a step line. Example: values 100 then 50 give vertices
			' (0,100), (1,100), (1,50), (2,50), which is a vertical drop at x = 1.
			For i As Integer = 0 To 23
				val = HourValues(i)
				pl.Vertexes.Add(New Geometry.Vertex(i, val, 0, 0))
				pl.Vertexes.Add(New Geometry.Vertex(i + 1, val, 0, 0))
			Next
			chrt.AddPolyline(pl, , Color.Red, Drawings.Constants.LineTypes.SOLID)
		End If


		Return chrt
	End Function


	''' <summary>
	''' Overridable so a derived class can return another resource name; this one returns a fixed
	''' key.
	''' </summary>
	Public Overridable ReadOnly Property ResourceFile As String Implements IHasResources.ResourceFile
		Get
			Return "Cooling.Schedule"
		End Get
	End Property


#Region "Hourly analysis"

	''' <summary>
	''' Each PercentN getter reads position N − 1 of HourValues and falls back to 100 when there are
	''' fewer entries. Each setter writes key N. Reads go by position and writes go by key, so the
	''' two agree while the dictionary yields key N at position N − 1, as it does after the named
	''' constructor.
	''' </summary>
	Public Property Percent1 As Double
		Get
			Return If(HourValues.Length > 0, HourValues(0), 100)
		End Get
		Set
			' Indexer assignment adds the key when it is missing. On an empty dictionary, setting
			' only Percent5 creates a single entry, and Percent1 then reads that value back at
			' position 0.
			_HourPercents(1) = Value
		End Set
	End Property


	Public Property Percent2 As Double
		Get
			Return If(HourValues.Length > 1, HourValues(1), 100)
		End Get
		Set
			_HourPercents(2) = Value
		End Set
	End Property


	Public Property Percent3 As Double
		Get
			Return If(HourValues.Length > 2, HourValues(2), 100)
		End Get
		Set
			_HourPercents(3) = Value
		End Set
	End Property


	Public Property Percent4 As Double
		Get
			Return If(HourValues.Length > 3, HourValues(3), 100)
		End Get
		Set
			_HourPercents(4) = Value
		End Set
	End Property


	Public Property Percent5 As Double
		Get
			Return If(HourValues.Length > 4, HourValues(4), 100)
		End Get
		Set
			_HourPercents(5) = Value
		End Set
	End Property


	Public Property Percent6 As Double
		Get
			Return If(HourValues.Length > 5, HourValues(5), 100)
		End Get
		Set
			_HourPercents(6) = Value
		End Set
	End Property


	Public Property Percent7 As Double
		Get
			Return If(HourValues.Length > 6, HourValues(6), 100)
		End Get
		Set
			_HourPercents(7) = Value
		End Set
	End Property


	Public Property Percent8 As Double
		Get
			Return If(HourValues.Length > 7, HourValues(7), 100)
		End Get

		Set
			_HourPercents(8) = Value
		End Set
	End Property


	Public Property Percent9 As Double
		Get
			Return If(HourValues.Length > 8, HourValues(8), 100)
		End Get

		Set
			_HourPercents(9) = Value
		End Set
	End Property


	Public Property Percent10 As Double
		Get
			Return If(HourValues.Length > 9, HourValues(9), 100)
		End Get
		Set
			_HourPercents(10) = Value
		End Set
	End Property


	Public Property Percent11 As Double
		Get
			Return If(HourValues.Length > 10, HourValues(10), 100)
		End Get

		Set
			_HourPercents(11) = Value
		End Set
	End Property


	Public Property Percent12 As Double
		Get
			Return If(HourValues.Length > 11, HourValues(11), 100)
		End Get

		Set
			_HourPercents(12) = Value
		End Set
	End Property


	Public Property Percent13 As Double
		Get
			Return If(HourValues.Length > 12, HourValues(12), 100)
		End Get

		Set
			_HourPercents(13) = Value
		End Set
	End Property


	Public Property Percent14 As Double
		Get
			Return If(HourValues.Length > 13, HourValues(13), 100)
		End Get
		Set
			_HourPercents(14) = Value
		End Set
	End Property


	Public Property Percent15 As Double
		Get
			Return If(HourValues.Length > 14, HourValues(14), 100)
		End Get
		Set
			_HourPercents(15) = Value
		End Set
	End Property


	Public Property Percent16 As Double
		Get
			Return If(HourValues.Length > 15, HourValues(15), 100)
		End Get
		Set
			_HourPercents(16) = Value
		End Set
	End Property


	Public Property Percent17 As Double
		Get
			Return If(HourValues.Length > 16, HourValues(16), 100)
		End Get
		Set
			_HourPercents(17) = Value
		End Set
	End Property


	Public Property Percent18 As Double
		Get
			Return If(HourValues.Length > 17, HourValues(17), 100)
		End Get
		Set
			_HourPercents(18) = Value
		End Set
	End Property


	Public Property Percent19 As Double
		Get
			Return If(HourValues.Length > 18, HourValues(18), 100)
		End Get
		Set
			_HourPercents(19) = Value
		End Set
	End Property


	Public Property Percent20 As Double
		Get
			Return If(HourValues.Length > 19, HourValues(19), 100)
		End Get
		Set
			_HourPercents(20) = Value
		End Set
	End Property


	Public Property Percent21 As Double
		Get
			Return If(HourValues.Length > 20, HourValues(20), 100)
		End Get
		Set
			_HourPercents(21) = Value
		End Set
	End Property


	Public Property Percent22 As Double
		Get
			Return If(HourValues.Length > 21, HourValues(21), 100)
		End Get
		Set
			_HourPercents(22) = Value
		End Set
	End Property


	Public Property Percent23 As Double
		Get
			Return If(HourValues.Length > 22, HourValues(22), 100)
		End Get
		Set
			_HourPercents(23) = Value
		End Set
	End Property


	''' <summary>
	''' The fallback of 100 here applies whenever fewer than 24 entries exist, which is the same
	''' threshold GetChart uses before drawing.
	''' </summary>
	Public Property Percent24 As Double
		Get
			Return If(HourValues.Length > 23, HourValues(23), 100)
		End Get
		Set
			_HourPercents(24) = Value
		End Set
	End Property

#End Region


End Class
