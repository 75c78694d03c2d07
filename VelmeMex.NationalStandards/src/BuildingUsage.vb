Imports VelmeMex.DataTypes

''' <summary>
''' A building usage of a national standard (dwelling, office, school, ...): its operating
''' schedule, indoor design conditions, occupancy, fresh air, lighting and appliances, and its
''' domestic hot water profile. It belongs to one BuildingUsageCategory.
''' </summary>
Public Class BuildingUsage
    Implements ISerializable

    Private _guid As Guid = Guid.NewGuid
    Private _ID As New TInteger(1, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "", SchemaInfo.PropType.Optional_Normal)
    Private _Name As New TString("", True, "", "", "", SchemaInfo.PropType.Mandatory_Normal, "Name")
    Private _Category As New ObjectReference
    Private _DHW As New BuildingUsageDHW
    Private _HoursPerDay As New TInteger(24, "h", "N0", Decimal.MinValue, Decimal.MaxValue, 1, "HOURS_PER_DAY", "", True, "", SchemaInfo.PropType.Optional_Normal)
    Private _DaysPerWeek As New TInteger(7, "d", "N0", Decimal.MinValue, Decimal.MaxValue, 1, "DAYS_PER_WEEK", "", True, "", SchemaInfo.PropType.Optional_Normal)
    Private _MonthsPerYear As New TInteger(12, "", "N0", Decimal.MinValue, Decimal.MaxValue, 1, "MONTHS_PER_YEAR", "", True, "", SchemaInfo.PropType.Optional_Normal)
    Private _FirstMonth As New TInteger(1, "", "N0", Decimal.MinValue, Decimal.MaxValue, 1, "FIRST_MONTH", "", True, "", SchemaInfo.PropType.Optional_Normal)
    Private _LastMonth As New TInteger(12, "", "N0", Decimal.MinValue, Decimal.MaxValue, 1, "LAST_MONTH", "", True, "", SchemaInfo.PropType.Optional_Normal)
    Private _Thita_i_h As New TDouble(20.0, "θi,h", "N1", Decimal.MinValue, Decimal.MaxValue, 1, "THITA_I_H", "", True, "", SchemaInfo.PropType.Optional_Normal)
    Private _Thita_i_c As New TDouble(26.0, "θi,c", "N1", Decimal.MinValue, Decimal.MaxValue, 1, "THITA_I_C", "", True, "", SchemaInfo.PropType.Optional_Normal)
    Private _X_i_h As New TDouble(35.0, "Xi,h", "N1", Decimal.MinValue, Decimal.MaxValue, 1, "X_I_H", "", True, "", SchemaInfo.PropType.Optional_Normal)
    Private _X_i_c As New TDouble(45.0, "Xi,c", "N1", Decimal.MinValue, Decimal.MaxValue, 1, "X_I_C", "", True, "", SchemaInfo.PropType.Optional_Normal)
    Private _PersonsPer100M2 As New TDouble(0.0, "", "N2", Decimal.MinValue, Decimal.MaxValue, 1, "PERSONS_PER_100M2", "", True, "", SchemaInfo.PropType.Optional_Normal)
    Private _WPerPerson As New TDouble(0.0, "", "N1", Decimal.MinValue, Decimal.MaxValue, 1, "W_PER_PERSON", "", True, "", SchemaInfo.PropType.Optional_Normal)
    Private _PeopleWPerM2 As New TDouble(0.0, "", "N2", Decimal.MinValue, Decimal.MaxValue, 1, "PEOPLE_W_PER_M2", "", True, "", SchemaInfo.PropType.Optional_Normal)
    Private _f_OCC As New TDouble(1.0, "fOCC", "N2", Decimal.MinValue, Decimal.MaxValue, 1, "F_OCC", "", True, "", SchemaInfo.PropType.Optional_Normal)
    Private _M3PerHourPerPerson As New TDouble(0.0, "", "N2", Decimal.MinValue, Decimal.MaxValue, 1, "M3_PER_HOUR_PER_PERSON", "", True, "", SchemaInfo.PropType.Optional_Normal)
    Private _M3PerHourPerM2 As New TDouble(0.0, "", "N2", Decimal.MinValue, Decimal.MaxValue, 1, "M3_PER_HOUR_PER_M2", "", True, "", SchemaInfo.PropType.Optional_Normal)
    Private _LightingLUX As New TDouble(0.0, "", "N0", Decimal.MinValue, Decimal.MaxValue, 1, "LIGHTING_LUX", "", True, "", SchemaInfo.PropType.Optional_Normal)
    Private _LightingMeasurementLevel As New TDouble(0.0, "", "N2", Decimal.MinValue, Decimal.MaxValue, 1, "LIGHTING_MEASUREMENT_LEVEL", "", True, "", SchemaInfo.PropType.Optional_Normal)
    Private _LightingTD As New TDouble(0.0, "tD", "N0", Decimal.MinValue, Decimal.MaxValue, 1, "LIGHTING_TD", "", True, "", SchemaInfo.PropType.Optional_Normal)
    Private _LightingTN As New TDouble(0.0, "tN", "N0", Decimal.MinValue, Decimal.MaxValue, 1, "LIGHTING_TN", "", True, "", SchemaInfo.PropType.Optional_Normal)
    Private _LightingWPerM2_RefBuilding As New TDouble(0.0, "", "N2", Decimal.MinValue, Decimal.MaxValue, 1, "LIGHTING_W_PER_M2_REF_BUILDING", "", True, "", SchemaInfo.PropType.Optional_Normal)
    Private _LightingWPerM2_RefBuilding_Old As New TDouble(0.0, "", "N2", Decimal.MinValue, Decimal.MaxValue, 1, "LIGHTING_W_PER_M2_REF_BUILDING_OLD", "", True, "", SchemaInfo.PropType.Optional_Normal)
    Private _AppliancesInstalledWPerM2 As New TDouble(0.0, "", "N2", Decimal.MinValue, Decimal.MaxValue, 1, "APPLIANCES_INSTALLED_W_PER_M2", "", True, "", SchemaInfo.PropType.Optional_Normal)
    Private _AppliancesSimultanity As New TDouble(1.0, "", "N2", Decimal.MinValue, Decimal.MaxValue, 1, "APPLIANCES_SIMULTANITY", "", True, "", SchemaInfo.PropType.Optional_Normal)
    Private _AppliancesWPerM2 As New TDouble(0.0, "", "N2", Decimal.MinValue, Decimal.MaxValue, 1, "APPLIANCES_W_PER_M2", "", True, "", SchemaInfo.PropType.Optional_Normal)
    Private _f_app As New TDouble(1.0, "fapp", "N2", Decimal.MinValue, Decimal.MaxValue, 1, "F_APP", "", True, "", SchemaInfo.PropType.Optional_Normal)
    Public Property guid As Guid Implements ISerializable.guid
        Get
            Return _guid
        End Get
        Set(value As Guid)
            _guid = value
        End Set
    End Property

    Public Property ID As Integer
        Get
            Return _ID.Value
        End Get
        Set(value As Integer)
            _ID.Value = value
        End Set
    End Property

    Public Property Name As String
        Get
            Return _Name.Value
        End Get
        Set(value As String)
            _Name.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Hours of operation per day.
    ''' </summary>
    Public Property HoursPerDay As Integer
        Get
            Return _HoursPerDay.Value
        End Get
        Set(value As Integer)
            _HoursPerDay.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Days of operation per week.
    ''' </summary>
    Public Property DaysPerWeek As Integer
        Get
            Return _DaysPerWeek.Value
        End Get
        Set(value As Integer)
            _DaysPerWeek.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Months of operation per year.
    ''' </summary>
    Public Property MonthsPerYear As Integer
        Get
            Return _MonthsPerYear.Value
        End Get
        Set(value As Integer)
            _MonthsPerYear.Value = value
        End Set
    End Property

    ''' <summary>
    ''' First month of operation (1 to 12).
    ''' </summary>
    Public Property FirstMonth As Integer
        Get
            Return _FirstMonth.Value
        End Get
        Set(value As Integer)
            _FirstMonth.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Last month of operation (1 to 12).
    ''' </summary>
    Public Property LastMonth As Integer
        Get
            Return _LastMonth.Value
        End Get
        Set(value As Integer)
            _LastMonth.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Indoor design temperature for heating (°C).
    ''' </summary>
    Public Property Thita_i_h As Double
        Get
            Return _Thita_i_h.Value
        End Get
        Set(value As Double)
            _Thita_i_h.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Indoor design temperature for cooling (°C).
    ''' </summary>
    Public Property Thita_i_c As Double
        Get
            Return _Thita_i_c.Value
        End Get
        Set(value As Double)
            _Thita_i_c.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Indoor design relative humidity for heating (%).
    ''' </summary>
    Public Property X_i_h As Double
        Get
            Return _X_i_h.Value
        End Get
        Set(value As Double)
            _X_i_h.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Indoor design relative humidity for cooling (%).
    ''' </summary>
    Public Property X_i_c As Double
        Get
            Return _X_i_c.Value
        End Get
        Set(value As Double)
            _X_i_c.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Occupants per 100 m² of floor.
    ''' </summary>
    Public Property PersonsPer100M2 As Double
        Get
            Return _PersonsPer100M2.Value
        End Get
        Set(value As Double)
            _PersonsPer100M2.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Heat given off per occupant (W).
    ''' </summary>
    Public Property WPerPerson As Double
        Get
            Return _WPerPerson.Value
        End Get
        Set(value As Double)
            _WPerPerson.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Heat gains from occupants per m² of floor (W/m²).
    ''' </summary>
    Public Property PeopleWPerM2 As Double
        Get
            Return _PeopleWPerM2.Value
        End Get
        Set(value As Double)
            _PeopleWPerM2.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Occupancy factor.
    ''' </summary>
    Public Property f_OCC As Double
        Get
            Return _f_OCC.Value
        End Get
        Set(value As Double)
            _f_OCC.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Fresh air per occupant (m³/h).
    ''' </summary>
    Public Property M3PerHourPerPerson As Double
        Get
            Return _M3PerHourPerPerson.Value
        End Get
        Set(value As Double)
            _M3PerHourPerPerson.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Fresh air per m² of floor (m³/h).
    ''' </summary>
    Public Property M3PerHourPerM2 As Double
        Get
            Return _M3PerHourPerM2.Value
        End Get
        Set(value As Double)
            _M3PerHourPerM2.Value = value
        End Set
    End Property

    ''' <summary>
    ''' General lighting level (lx).
    ''' </summary>
    Public Property LightingLUX As Double
        Get
            Return _LightingLUX.Value
        End Get
        Set(value As Double)
            _LightingLUX.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Height above the floor the lighting level is measured at (m).
    ''' </summary>
    Public Property LightingMeasurementLevel As Double
        Get
            Return _LightingMeasurementLevel.Value
        End Get
        Set(value As Double)
            _LightingMeasurementLevel.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Hours of lighting use with daylight.
    ''' </summary>
    Public Property LightingTD As Double
        Get
            Return _LightingTD.Value
        End Get
        Set(value As Double)
            _LightingTD.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Hours of lighting use without daylight.
    ''' </summary>
    Public Property LightingTN As Double
        Get
            Return _LightingTN.Value
        End Get
        Set(value As Double)
            _LightingTN.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Installed lighting power of the reference building (W/m²).
    ''' </summary>
    Public Property LightingWPerM2_RefBuilding As Double
        Get
            Return _LightingWPerM2_RefBuilding.Value
        End Get
        Set(value As Double)
            _LightingWPerM2_RefBuilding.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Installed lighting power of the reference building by the earlier edition (W/m²).
    ''' </summary>
    Public Property LightingWPerM2_RefBuilding_Old As Double
        Get
            Return _LightingWPerM2_RefBuilding_Old.Value
        End Get
        Set(value As Double)
            _LightingWPerM2_RefBuilding_Old.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Installed power of appliances (W/m²).
    ''' </summary>
    Public Property AppliancesInstalledWPerM2 As Double
        Get
            Return _AppliancesInstalledWPerM2.Value
        End Get
        Set(value As Double)
            _AppliancesInstalledWPerM2.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Share of the appliances working at the same time.
    ''' </summary>
    Public Property AppliancesSimultanity As Double
        Get
            Return _AppliancesSimultanity.Value
        End Get
        Set(value As Double)
            _AppliancesSimultanity.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Heat gains from appliances (W/m²).
    ''' </summary>
    Public Property AppliancesWPerM2 As Double
        Get
            Return _AppliancesWPerM2.Value
        End Get
        Set(value As Double)
            _AppliancesWPerM2.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Appliances usage factor.
    ''' </summary>
    Public Property f_app As Double
        Get
            Return _f_app.Value
        End Get
        Set(value As Double)
            _f_app.Value = value
        End Set
    End Property

    ''' <summary>
    ''' The category the usage belongs to; set when it is added to the category's Usages.
    ''' </summary>
    Public Property Category As BuildingUsageCategory
        Get
            Return DirectCast(_Category.Obj, BuildingUsageCategory)
        End Get
        Set(value As BuildingUsageCategory)
            _Category.Obj = value
        End Set
    End Property

    ''' <summary>
    ''' The domestic hot water profile of the usage.
    ''' </summary>
    Public ReadOnly Property DHW As BuildingUsageDHW
        Get
            Return _DHW
        End Get
    End Property

    ''' <summary>
    ''' The months of operation in a year, from FirstMonth to LastMonth (also across the new year).
    ''' </summary>
    Public ReadOnly Property OperatingMonths As Integer
        Get
            If FirstMonth < 1 OrElse LastMonth < 1 Then Return MonthsPerYear
            Return If(LastMonth >= FirstMonth, LastMonth - FirstMonth + 1, 12 - FirstMonth + 1 + LastMonth)
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return Name
    End Function

End Class
