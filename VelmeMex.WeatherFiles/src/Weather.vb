' Defines three serializable data holders for weather input: one hour of Te values for sixteen
' compass directions plus a horizontal one, a month of ToAirHourly items tied to a Location, and a
' monthly summary of clearness, wind, TdbMax/TdbMin and humidity. Each public scalar property
' reads and writes the Value of a private typed wrapper (TInteger, TDouble or TDoubleU). Each
' wrapper carries that field's format string and schema key, so callers see only plain numbers.
' Every instance gets a fresh Guid for ISerializable when it is created. Weather derives its daily
' range, validity and month name from stored values on each read instead of storing them.
Imports VelmeMex.Applications
Imports VelmeMex.DataTypes
Imports VelmeMex.Documents
Imports VelmeMex.Geometry.Coordinates
Imports VelmeMex.Localization
Imports VelmeMex.Models
Imports VelmeMex.Units

#Disable Warning BC42105, BC42106, BC42107

''' <summary>
''' One hour of Te values keyed by orientation: sixteen compass points running clockwise from N to
''' NNW, plus HOR. All seventeen wrappers are built with identical arguments except their schema
''' key, so they format and serialize alike.
''' </summary>
Public Class TeAirHourly
    Implements ISerializable

    ''' <summary>
    ''' Generated once when the instance is created; because the property is writable, a caller can
    ''' overwrite it with a stored identity.
    ''' </summary>
    Public Property guid As System.Guid = System.Guid.NewGuid() Implements ISerializable.guid

    Private _Hour As New TInteger(1, "", "", 1, 24, 1, "LOCAL_TIME", "", True, "", SchemaInfo.PropType.Normal, "")
    ''' <summary>
    ''' The TE_ properties below forward to these wrappers, and their names must keep the
    ''' TE_&lt;suffix&gt; form because OrientationValue finds them by building that name at run
    ''' time.
    ''' </summary>
    Private _TE_N As New TDoubleU(0.0, 201, "Te", "N1", Decimal.MinValue, Decimal.MaxValue, 1, "TE_N", "", True, "", SchemaInfo.PropType.Normal, False, "")
    Private _TE_NNE As New TDoubleU(0.0, 201, "Te", "N1", Decimal.MinValue, Decimal.MaxValue, 1, "TE_NNE", "", True, "", SchemaInfo.PropType.Normal, False, "")
    Private _TE_NE As New TDoubleU(0.0, 201, "Te", "N1", Decimal.MinValue, Decimal.MaxValue, 1, "TE_NE", "", True, "", SchemaInfo.PropType.Normal, False, "")
    Private _TE_ENE As New TDoubleU(0.0, 201, "Te", "N1", Decimal.MinValue, Decimal.MaxValue, 1, "TE_ENE", "", True, "", SchemaInfo.PropType.Normal, False, "")
    Private _TE_E As New TDoubleU(0.0, 201, "Te", "N1", Decimal.MinValue, Decimal.MaxValue, 1, "TE_E", "", True, "", SchemaInfo.PropType.Normal, False, "")
    Private _TE_ESE As New TDoubleU(0.0, 201, "Te", "N1", Decimal.MinValue, Decimal.MaxValue, 1, "TE_ESE", "", True, "", SchemaInfo.PropType.Normal, False, "")
    Private _TE_SE As New TDoubleU(0.0, 201, "Te", "N1", Decimal.MinValue, Decimal.MaxValue, 1, "TE_SE", "", True, "", SchemaInfo.PropType.Normal, False, "")
    Private _TE_SSE As New TDoubleU(0.0, 201, "Te", "N1", Decimal.MinValue, Decimal.MaxValue, 1, "TE_SSE", "", True, "", SchemaInfo.PropType.Normal, False, "")
    Private _TE_S As New TDoubleU(0.0, 201, "Te", "N1", Decimal.MinValue, Decimal.MaxValue, 1, "TE_S", "", True, "", SchemaInfo.PropType.Normal, False, "")
    Private _TE_SSW As New TDoubleU(0.0, 201, "Te", "N1", Decimal.MinValue, Decimal.MaxValue, 1, "TE_SSW", "", True, "", SchemaInfo.PropType.Normal, False, "")
    Private _TE_SW As New TDoubleU(0.0, 201, "Te", "N1", Decimal.MinValue, Decimal.MaxValue, 1, "TE_SW", "", True, "", SchemaInfo.PropType.Normal, False, "")
    Private _TE_WSW As New TDoubleU(0.0, 201, "Te", "N1", Decimal.MinValue, Decimal.MaxValue, 1, "TE_WSW", "", True, "", SchemaInfo.PropType.Normal, False, "")
    Private _TE_W As New TDoubleU(0.0, 201, "Te", "N1", Decimal.MinValue, Decimal.MaxValue, 1, "TE_W", "", True, "", SchemaInfo.PropType.Normal, False, "")
    Private _TE_WNW As New TDoubleU(0.0, 201, "Te", "N1", Decimal.MinValue, Decimal.MaxValue, 1, "TE_WNW", "", True, "", SchemaInfo.PropType.Normal, False, "")
    Private _TE_NW As New TDoubleU(0.0, 201, "Te", "N1", Decimal.MinValue, Decimal.MaxValue, 1, "TE_NW", "", True, "", SchemaInfo.PropType.Normal, False, "")
    Private _TE_NNW As New TDoubleU(0.0, 201, "Te", "N1", Decimal.MinValue, Decimal.MaxValue, 1, "TE_NNW", "", True, "", SchemaInfo.PropType.Normal, False, "")
    Private _TE_HOR As New TDoubleU(0.0, 201, "Te", "N1", Decimal.MinValue, Decimal.MaxValue, 1, "TE_HOR", "", True, "", SchemaInfo.PropType.Normal, False, "")

    ''' <summary>
    ''' Hour of day (1 to 24).
    ''' </summary>
    ''' <value>Integer between 1 and 24 representing hour of day.</value>
    ''' <remarks>Solar radiation data extracted from TRY/TMY weather files is already in local time.</remarks>
    Public Property Hour As Integer
        Get
            Return _Hour.Value
        End Get
        Set(value As Integer)
            _Hour.Value = value
        End Set
    End Property

    Public Property TE_N As Double
        Get
            Return _TE_N.Value
        End Get
        Set(value As Double)
            _TE_N.Value = value
        End Set
    End Property

    Public Property TE_NNE As Double
        Get
            Return _TE_NNE.Value
        End Get
        Set(value As Double)
            _TE_NNE.Value = value
        End Set
    End Property

    Public Property TE_NE As Double
        Get
            Return _TE_NE.Value
        End Get
        Set(value As Double)
            _TE_NE.Value = value
        End Set
    End Property

    Public Property TE_ENE As Double
        Get
            Return _TE_ENE.Value
        End Get
        Set(value As Double)
            _TE_ENE.Value = value
        End Set
    End Property

    Public Property TE_E As Double
        Get
            Return _TE_E.Value
        End Get
        Set(value As Double)
            _TE_E.Value = value
        End Set
    End Property

    Public Property TE_ESE As Double
        Get
            Return _TE_ESE.Value
        End Get
        Set(value As Double)
            _TE_ESE.Value = value
        End Set
    End Property

    Public Property TE_SE As Double
        Get
            Return _TE_SE.Value
        End Get
        Set(value As Double)
            _TE_SE.Value = value
        End Set
    End Property

    Public Property TE_SSE As Double
        Get
            Return _TE_SSE.Value
        End Get
        Set(value As Double)
            _TE_SSE.Value = value
        End Set
    End Property

    Public Property TE_S As Double
        Get
            Return _TE_S.Value
        End Get
        Set(value As Double)
            _TE_S.Value = value
        End Set
    End Property

    Public Property TE_SSW As Double
        Get
            Return _TE_SSW.Value
        End Get
        Set(value As Double)
            _TE_SSW.Value = value
        End Set
    End Property

    Public Property TE_SW As Double
        Get
            Return _TE_SW.Value
        End Get
        Set(value As Double)
            _TE_SW.Value = value
        End Set
    End Property

    Public Property TE_WSW As Double
        Get
            Return _TE_WSW.Value
        End Get
        Set(value As Double)
            _TE_WSW.Value = value
        End Set
    End Property

    Public Property TE_W As Double
        Get
            Return _TE_W.Value
        End Get
        Set(value As Double)
            _TE_W.Value = value
        End Set
    End Property

    Public Property TE_WNW As Double
        Get
            Return _TE_WNW.Value
        End Get
        Set(value As Double)
            _TE_WNW.Value = value
        End Set
    End Property

    Public Property TE_NW As Double
        Get
            Return _TE_NW.Value
        End Get
        Set(value As Double)
            _TE_NW.Value = value
        End Set
    End Property

    Public Property TE_NNW As Double
        Get
            Return _TE_NNW.Value
        End Get
        Set(value As Double)
            _TE_NNW.Value = value
        End Set
    End Property

    Public Property TE_HOR As Double
        Get
            Return _TE_HOR.Value
        End Get
        Set(value As Double)
            _TE_HOR.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Default indexer, so row(orientation) reads or writes the matching TE_ property without a
    ''' Select Case over all seventeen. The property is found by name on every access. An
    ''' Orientations value with no matching property reads as 0 and is silently ignored on write, so
    ''' renaming an enum member or a property breaks the link without a compile error.
    ''' </summary>
    Default Property OrientationValue(ByVal orientation As Orientations) As Double
        Get
            ' Interpolating an enum uses its ToString, which gives the member name for a defined
            ' value, so SSW becomes TE_SSW. A value that is not a defined member turns into its
            ' digits, for example TE_7, which matches nothing.
            Dim p = GetType(TeAirHourly).GetProperty($"TE_{orientation}")
            ' GetValue returns the Double boxed as Object; CDbl converts it back before returning.
            If p IsNot Nothing Then Return CDbl(p.GetValue(Me))
            Return 0
        End Get
        Set
            Dim p = GetType(TeAirHourly).GetProperty($"TE_{orientation}")
            ' Value is the implicit parameter of the Set accessor. SetValue passes it through the
            ' TE_ property's setter, so the write lands in the same wrapper that a direct
            ' assignment would reach.
            If p IsNot Nothing Then p.SetValue(Me, Value)

        End Set
    End Property
End Class

''' <summary>
''' One month of hourly data for one Location; unlike TeAirHourly, the per-hour items are held in a
''' list rather than in fixed fields.
''' </summary>
Public Class ToAir
    Implements ISerializable

    Public Property guid As System.Guid = System.Guid.NewGuid() Implements ISerializable.guid

    Private _Location As New ObjectReference()
    Private _Month As New TInteger(1, "", "", 1, 12, 1, "MONTH", "", True, "", SchemaInfo.PropType.Normal, "")
    Private _HourlyValues As New TList(Of ToAirHourly)()

    ''' <summary>
    ''' The ObjectReference stores the object, and the getter casts its Obj with DirectCast. A
    ''' stored object of another type therefore throws InvalidCastException on read, while Nothing
    ''' comes back as Nothing.
    ''' </summary>
    Public Property Location As Location
        Get
            Return DirectCast(_Location.Obj, Location)
        End Get
        Set(value As Location)
            _Location.Obj = value
        End Set
    End Property

    ''' <summary>
    ''' Month number (1 for January, 12 for December).
    ''' </summary>
    ''' <value>Integer between 1 and 12.</value>
    Public Property Month As Integer
        Get
            Return _Month.Value
        End Get
        Set(value As Integer)
            _Month.Value = value
        End Set
    End Property

    ''' <summary>
    ''' There is no setter, so the list field created with the instance is never replaced through
    ''' this property; callers change the hourly data through whatever HourlyValues returns.
    ''' </summary>
    Public ReadOnly Property HourlyValues As IList(Of ToAirHourly)
        Get
            Return _HourlyValues
        End Get
    End Property

End Class

''' <summary>
''' Monthly climate summary for one Location. Unlike the other two classes, its guid sits in a
''' Protected field, so derived classes can read or replace it directly.
''' </summary>
Public Class Weather : Implements ISerializable
    Protected _guid As System.Guid = System.Guid.NewGuid()
    Private _Location As New ObjectReference()
    Private _Month As New TInteger(1, "", "", 1, 12, 1, "MONTH", "", True, "", SchemaInfo.PropType.Normal, "")
    Private _Clearness As New TDouble(0.0, "", "N2", Decimal.MinValue, Decimal.MaxValue, 1, "CLEARNESS", "", True, "", SchemaInfo.PropType.Normal, False, "")
    Private _WindVelocity As New TDoubleU(0.0, 501, "", "N2", Decimal.MinValue, Decimal.MaxValue, 1, "WIND_VELOCITY", "", True, "", SchemaInfo.PropType.Normal, False, "")
    ''' <summary>
    ''' TdbMax and TdbMin are the inputs to DailyRange and IsValid, so both need real values before
    ''' either of those is read.
    ''' </summary>
    Private _TdbMax As New TDoubleU(0.0, 201, "", "N1", Decimal.MinValue, Decimal.MaxValue, 1, "Tdb_MAX", "", True, "", SchemaInfo.PropType.Normal, True, "")
    Private _TdbMin As New TDoubleU(0.0, 201, "", "N1", Decimal.MinValue, Decimal.MaxValue, 1, "Tdb_MIN", "", True, "", SchemaInfo.PropType.Normal, True, "")
    Private _RelativeHumidity As New TDouble(0.0, "", "N1", Decimal.MinValue, Decimal.MaxValue, 1, "RELATIVE_HUMIDITY", "", True, "", SchemaInfo.PropType.Normal, True, "")
    Private _UnitDailyRange As Integer = 201
    Private _DailyRangeSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "N2", Decimal.MinValue, Decimal.MaxValue, Decimal.One, "", "", False, "", SchemaInfo.PropType.Calculated, False, "")

    Public Property guid As System.Guid Implements ISerializable.guid
        Get
            Return _guid
        End Get
        Set(value As System.Guid)
            _guid = value
        End Set
    End Property

    ''' <summary>
    ''' Same pattern as ToAir.Location: DirectCast on the referenced object, so a non-Location
    ''' object stored there throws on read.
    ''' </summary>
    Public Property Location As Location
        Get
            Return DirectCast(_Location.Obj, Location)
        End Get
        Set(value As Location)
            _Location.Obj = value
        End Set
    End Property

    ''' <summary>
    ''' Month number (1 for January, 12 for December).
    ''' </summary>
    ''' <value>Integer between 1 and 12.</value>
    Public Property Month As Integer
        Get
            Return _Month.Value
        End Get
        Set(value As Integer)
            _Month.Value = value
        End Set
    End Property

    Public Property Clearness As Double
        Get
            Return _Clearness.Value
        End Get
        Set(value As Double)
            _Clearness.Value = value
        End Set
    End Property

    Public Property WindVelocity As Double
        Get
            Return _WindVelocity.Value
        End Get
        Set(value As Double)
            _WindVelocity.Value = value
        End Set
    End Property

    Public Property TdbMax As Double
        Get
            Return _TdbMax.Value
        End Get
        Set(value As Double)
            _TdbMax.Value = value
        End Set
    End Property

    Public Property TdbMin As Double
        Get
            Return _TdbMin.Value
        End Get
        Set(value As Double)
            _TdbMin.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Recomputed on every read and never stored. With TdbMax 31.5 and TdbMin 19.0 it returns 12.5.
    ''' If the two values are swapped, the result is negative (−12.5), which IsValid rejects.
    ''' </summary>
    Public ReadOnly Property DailyRange As Double
        Get
            Return TdbMax - TdbMin
        End Get
    End Property

    Public Property RelativeHumidity As Double
        Get
            Return _RelativeHumidity.Value
        End Get
        Set(value As Double)
            _RelativeHumidity.Value = value
        End Set
    End Property

    Public ReadOnly Property IsValid As Boolean
        Get
            ' Three checks joined by AndAlso, evaluated left to right and stopping at the first
            ' failure. A TdbMax of exactly 0 counts as missing data. The range must be strictly
            ' positive, so TdbMax 20 with TdbMin 20 fails. Humidity must be above 0. A month whose
            ' real maximum is 0.0 is therefore reported as not valid.
            Return TdbMax <> 0 AndAlso DailyRange > 0 AndAlso RelativeHumidity > 0
        End Get
    End Property

    Public ReadOnly Property MonthName As String
        Get
            ' Follows Month on each read, so it changes as soon as Month is set. The text itself
            ' comes from Base.GetMonthName, which is called with the month number and 0.
            Return Base.GetMonthName(Month, 0)
        End Get
    End Property

End Class

#Enable Warning
