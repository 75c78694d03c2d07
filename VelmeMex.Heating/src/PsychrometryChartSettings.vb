Imports System.Drawing
Imports VelmeMex.DataTypes

''' ----------------------------------------------------------------------------------------------------
''' <description>
''' Psychrometry chart display settings.
''' </description>
''' ----------------------------------------------------------------------------------------------------
Public Class PsychrometryChartSettings
    Implements VelmeMex.DataTypes.ISerializable


#Region " Properties - Interface VelmeMex.DataTypes.ISerializable "

    ''' <summary>
    ''' Each instance starts with a fresh Guid; the setter lets a stored identity replace it.
    ''' </summary>
    Private _guid As Guid = Guid.NewGuid()
    Public Property guid As Guid Implements ISerializable.guid
        Get
            Return _guid
        End Get
        Set(ByVal Value As Guid)
            _guid = Value
        End Set
    End Property

#End Region

#Region " Properties "

    ''' <summary>
    ''' Altitude above sea level in [m].
    ''' </summary>
    Private _Altitude As New TInteger(0, "z", "N2", 0, , 5)

    ''' <summary>
    ''' Altitude above sea level in [m].
    ''' </summary>
    Public Property Altitude As Integer
        Get
            ' Altitude is held as a whole number of metres, so p0_kPa can only take values for
            ' integer heights.
            Return _Altitude.Value
        End Get
        Set(ByVal Value As Integer)
            _Altitude.Value = Value
        End Set
    End Property

    ''' <summary>
    ''' Chart width in [px].
    ''' </summary>
    Private _Width As New TInteger(240, "dx", , 100, 400, 5)

    ''' <summary>
    ''' Chart width in [px].
    ''' </summary>
    Public Property Width As Integer
        Get
            Return _Width.Value
        End Get
        Set(ByVal Value As Integer)
            _Width.Value = Value
        End Set
    End Property

    ''' <summary>
    ''' Chart height in [px].
    ''' </summary>
    Private _Height As New TInteger(180, "dy", , 50, 400, 5)

    ''' <summary>
    ''' Chart height in [px].
    ''' </summary>
    Public Property Height As Integer
        Get
            Return _Height.Value
        End Get
        Set(ByVal Value As Integer)
            _Height.Value = Value
        End Set
    End Property

    ''' <summary>
    ''' Min. value of the dry bulb temperature in [degC].
    ''' </summary>
    Private _Tdbmin As New TInteger(0, "Tdb,min", , 0, 100, 1)

    ''' <summary>
    ''' Min. value of the dry bulb temperature in [degC].
    ''' </summary>
    Public Property Tdbmin As Integer
        Get
            Return _Tdbmin.Value
        End Get
        Set(ByVal Value As Integer)
            ' Stored independently of Tdbmax; this class never checks that the minimum stays below
            ' the maximum.
            _Tdbmin.Value = Value
        End Set
    End Property

    ''' <summary>
    ''' Max. value of the dry bulb temperature in [degC].
    ''' </summary>
    Private _Tdbmax As New TInteger(40, "Tdb,max", , 0, 100, 1)

    ''' <summary>
    ''' Max. value of the dry bulb temperature in [degC].
    ''' </summary>
    Public Property Tdbmax As Integer
        Get
            Return _Tdbmax.Value
        End Get
        Set(ByVal Value As Integer)
            _Tdbmax.Value = Value
        End Set
    End Property

    ''' <summary>
    ''' Color of the dry bulb temperature annotations and axis.
    ''' </summary>
    Private _color_Tdb As New TColor(Color.Red)

    ''' <summary>
    ''' Color of the dry bulb temperature annotations and axis.
    ''' </summary>
    Public Property color_Tdb As System.Drawing.Color
        Get
            ' The colour is held in a TColor wrapper, and callers only ever see the
            ' System.Drawing.Color form.
            Return _color_Tdb.SystemColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            _color_Tdb.SystemColor = Value
        End Set
    End Property

    ''' <summary>
    ''' Min. value of the moisture content [g/kg].
    ''' </summary>
    Private _Wmin As New TInteger(0, "w1", , 0, 100, 1)

    ''' <summary>
    ''' Min. value of the moisture content [g/kg].
    ''' </summary>
    Public Property Wmin As Integer
        Get
            Return _Wmin.Value
        End Get
        Set(ByVal Value As Integer)
            ' Stored independently of Wmax; this class never checks that the minimum stays below
            ' the maximum.
            _Wmin.Value = Value
        End Set
    End Property

    ''' <summary>
    ''' Max. value of the moisture content [g/kg].
    ''' </summary>
    Private _Wmax As New TInteger(30, "w2", , 0, 100, 1)

    ''' <summary>
    ''' Max. value of the moisture content [g/kg].
    ''' </summary>
    Public Property Wmax As Integer
        Get
            Return _Wmax.Value
        End Get
        Set(ByVal Value As Integer)
            _Wmax.Value = Value
        End Set
    End Property

    ''' <summary>
    ''' Color of the moisture content annotations and axis.
    ''' </summary>
    Private _color_w As New TColor(Color.Blue)

    ''' <summary>
    ''' Color of the moisture content annotations and axis.
    ''' </summary>
    Public Property color_w As System.Drawing.Color
        Get
            Return _color_w.SystemColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            _color_w.SystemColor = Value
        End Set
    End Property

    ''' <summary>
    ''' Panel flag indicating to add slope lines for the wet bulb temperatures to the chart.
    ''' </summary>
    Private _AddTWbulbSlopelinesFlag As New TBoolean(True, , , , , , "YesNo")

    ''' <summary>
    ''' Panel flag indicating to add relative humidity curve to the chart.
    ''' </summary>
    Private _AddRelativeHumidityCurvesFlag As New TBoolean(True, , , , , , "YesNo")

    ''' <summary>
    ''' Flag indicating to add relative humidity curve to the chart.
    ''' </summary>
    Public Property AddRelativeHumidityCurvesFlag As Boolean
        Get
            ' Backed by a TBoolean that defaults to True, so relative humidity curves are drawn
            ' unless turned off.
            Return _AddRelativeHumidityCurvesFlag.Value
        End Get
        Set(ByVal Value As Boolean)
            _AddRelativeHumidityCurvesFlag.Value = Value
        End Set
    End Property

    ''' <summary>
    ''' Flag indicating to add slope lines for the wet bulb temperatures to the chart.
    ''' </summary>
    Public Property AddTWbulbSlopelinesFlag As Boolean
        Get
            ' Backed by a TBoolean that defaults to True, so wet bulb slope lines are drawn unless
            ' turned off.
            Return _AddTWbulbSlopelinesFlag.Value
        End Get
        Set(ByVal Value As Boolean)
            _AddTWbulbSlopelinesFlag.Value = Value
        End Set
    End Property

    ''' <summary>
    ''' Panel flag indicating to add summer comfort zone to the chart.
    ''' </summary>
    Private _AddSummerComfortZoneFlag As New TBoolean(True, , , , , , "YesNo")

    ''' <summary>
    ''' Flag indicating to add summer comfort zone to the chart.
    ''' </summary>
    Public Property AddSummerComfortZoneFlag As Boolean
        Get
            Return _AddSummerComfortZoneFlag.Value
        End Get
        Set(ByVal Value As Boolean)
            _AddSummerComfortZoneFlag.Value = Value
        End Set
    End Property

    ''' <summary>
    ''' Panel flag indicating to add winter comfort zone to the chart.
    ''' </summary>
    Private _AddWinterComfortZoneFlag As New TBoolean(True, , , , , , "YesNo")

    ''' <summary>
    ''' Flag indicating to add winter comfort zone to the chart.
    ''' </summary>
    Public Property AddWinterComfortZoneFlag As Boolean
        Get
            Return _AddWinterComfortZoneFlag.Value
        End Get
        Set(ByVal Value As Boolean)
            _AddWinterComfortZoneFlag.Value = Value
        End Set
    End Property

    ''' <summary>
    ''' Schema entry for p0_kPa, which has no backing field because its value is always derived from
    ''' Altitude.
    ''' </summary>
    Private _p0_kPaSchema As SchemaInfo = SchemaInfo.GetSchemaInfo( _
                            0, "", "N3", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", _
                            False, "", SchemaInfo.PropType.Double, False, "")
    ''' <summary>
    ''' Atmospheric pressure at the given altitude in [kPa].
    ''' </summary>
    Public ReadOnly Property p0_kPa As Double
        Get
            ' Barometric height formula, with pressure falling as Altitude rises. At 0 m it gives
            ' 101.325 kPa; at 1000 m, 1 - 0.0225577 = 0.9774423, and 0.9774423^5.2559 ≈ 0.8870, so
            ' the result is about 89.87 kPa. It is recomputed from Altitude on every read, so it
            ' follows changes with no caching. From about 44331 m upward the base is zero or
            ' negative, and Math.Pow then returns 0 or NaN.
            Return 101.325 * Math.Pow(1.0R - 0.0000225577 * Altitude, 5.2559)
        End Get
    End Property

#End Region

End Class
