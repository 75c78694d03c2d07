' Describes one named DHW usage entry with litres per person per day, litres per m2 per day, an
' annual consumption basis and an annual cubic-metre figure. Each value lives in a TString,
' TDouble or TInteger wrapper, and the public properties only read and write that wrapper's Value.
' The Consumption enum gives meaning to the integer kept for the basis.
Imports VelmeMex.DataTypes
Imports VelmeMex.TSystem.ComponentModel

Public Class BuildingUsageDHW
  Implements ISerializable

    Private _guid As Guid = Guid.NewGuid
    Private _Name As New TString("", True, "", "", "", SchemaInfo.PropType.Mandatory_Normal, "Name")
    Private _LitPerPersonPerDay As New TDouble(0, "V,DHW", "N2", Decimal.MinValue, Decimal.MaxValue, 1, "lit_Per_Person_PER_Day", "", True, "", SchemaInfo.PropType.Optional_Normal)
    Private _LitPerM2PerDay As New TDouble(0, "V,DHW", "N2", Decimal.MinValue, Decimal.MaxValue, 1, "lit_per_m2_per_day", "", True, "", SchemaInfo.PropType.Optional_Normal)
    ''' <summary>
    ''' The basis is stored as a plain integer, and AnnualConsumptionType converts between it and
    ''' Consumption on every get and set.
    ''' </summary>
    Private _AnnualConsumptionType As New TInteger(0, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "ANNUAL_CONSUMPTION_INDEX")
    Private _AnnualConsumtionM3 As New TDouble(0, "V,DHW", "N2", Decimal.MinValue, Decimal.MaxValue, 1, "M3_PER_M2_PER_YEAR")

    Public Property guid As Guid Implements ISerializable.guid
        Get
            Return _guid
        End Get
        Set(Value As Guid)
            _guid = Value
        End Set
    End Property

    ''' <summary>
    ''' Members take the implicit values PerM2 = 0, PerBedroom = 1 and PerBed = 2, matching the
    ''' integers kept in _AnnualConsumptionType. A stored 2 reads back as PerBed, while a stored 5
    ''' reads back as an unnamed Consumption value without any error.
    ''' </summary>
    Public Enum Consumption
        PerM2
        PerBedroom
        PerBed
    End Enum

    Public Property Name As String
        Get
            Return _Name.Value
        End Get
        Set(Value As String)
            _Name.Value = Value
        End Set
    End Property

    Public Property LitPerPersonPerDay As Double
        Get
            Return _LitPerPersonPerDay.Value
        End Get
        Set(Value As Double)
            _LitPerPersonPerDay.Value = Value
        End Set
    End Property

    Public Property LitPerM2PerDay As Double
        Get
            Return _LitPerM2PerDay.Value
        End Get
        Set(Value As Double)
            _LitPerM2PerDay.Value = Value
        End Set
    End Property

    Public Property AnnualConsumptionType As Consumption
        Get
            Return _AnnualConsumptionType.Value
        End Get
        Set(Value As Consumption)
            _AnnualConsumptionType.Value = Value
        End Set
    End Property

    Public Property AnnualConsumtionM3 As Double
        Get
            Return _AnnualConsumtionM3.Value
        End Get
        Set(Value As Double)
            _AnnualConsumtionM3.Value = Value
        End Set
    End Property

End Class
