Option Explicit On
Option Strict On

Imports System.Runtime.InteropServices
Imports VelmeMex.DataTypes

''' <summary>
''' One hour of outdoor air data.
''' </summary>
Public Class ToAirHourly
  Implements VelmeMex.DataTypes.ISerializable

#Region "New"

  Public Sub New()
  End Sub

#End Region

  ''' <summary>
  ''' Each new record gets its own fresh Guid. Two records share one only if the setter copies a
  ''' value in.
  ''' </summary>
  Private _guid As Guid = Guid.NewGuid

  ''' <exclude />
  Public Property guid As System.Guid Implements ISerializable.guid
    Get
      Return _guid
    End Get
    Set(Value As System.Guid)
      _guid = Value
    End Set
  End Property

  ''' <summary>
  ''' The properties pass values straight to and from these typed holders and add no checks of their
  ''' own. Any limit such as the 1 to 24 hour range is left to the holder.
  ''' </summary>
  Private _Hour As New DataTypes.TInteger(1, "", "", 1, 24, 1, "LocalTime", "", True, "", CType(1, DataTypes.SchemaInfo.PropType), "")

  ''' <summary>
  ''' Gets or Sets the hour.
  ''' </summary>
  ''' <value>A number from 1 to 24.</value>
  Public Property Hour() As Integer
    Get
      Return _Hour.Value
    End Get
    Set(Value As Integer)
      _Hour.Value = Value
    End Set
  End Property

  Private _DryBulbTemp As New DataTypes.TDoubleU(0.0#, 201, "OADB", "N1", Decimal.MinValue, Decimal.MaxValue, 1, "T0", "", True, "", CType(1, DataTypes.SchemaInfo.PropType), False, "")

  ''' <summary>
  ''' Gets or Sets the dry bulb temperature.
  ''' </summary>
  ''' <value>In actual units.</value>
  Public Property DryBulbTemp() As Double
    Get
      Return _DryBulbTemp.Value
    End Get
    Set(Value As Double)
      _DryBulbTemp.Value = Value
    End Set
  End Property

  Private _RelativeHumidity As New DataTypes.TDouble(0.0#, "", "N1", Decimal.MinValue, Decimal.MaxValue, 1, "RH", "", True, "", CType(1, DataTypes.SchemaInfo.PropType), False, "")

  ''' <summary>
  ''' Gets or Sets the relative humidity.
  ''' </summary>
  Public Property RelativeHumidity() As Double
    Get
      Return _RelativeHumidity.Value
    End Get
    Set(Value As Double)
      _RelativeHumidity.Value = Value
    End Set
  End Property

  Public ReadOnly Property AbsoluteHumidity As Double 'kg/kg dry air or kg water/kg dry air.

    Get
      Return 0
    End Get
  End Property

  ''' <summary>
  ''' The humidity ratio is stored on its own. Setting it never updates RelativeHumidity or
  ''' DryBulbTemp, and changing those never updates it, so callers must keep the three consistent.
  ''' </summary>
  Private _HumidityRatio As New DataTypes.TDouble(0.0#, "", "N2", Decimal.MinValue, Decimal.MaxValue, 1, "W", "", True, "", CType(1, DataTypes.SchemaInfo.PropType), False, "")

  'kg/kg dry air or kg water/kg dry air.
  Public Property HumidityRatio As Double
    Get
      Return _HumidityRatio.Value
    End Get
    Set(Value As Double)
      _HumidityRatio.Value = Value
    End Set
  End Property

End Class
