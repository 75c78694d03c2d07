Imports VelmeMex.Architectural.Buildings
Imports VelmeMex.Heating.Buildings
Imports VelmeMex.DataTypes
Imports VelmeMex.Units

Namespace Cooling

    ''' <summary>
    ''' Only Key and Name from this format are backed by members of this class.
    ''' </summary>
    <DebuggerDisplay("Month: {Month}, Key: {Key}, {Name}, ({HourlyValuesDebugStringN1})")>
    Public Class PsychrometryChartSegment : Implements ISerializable


#Region "Fields"

        ''' <summary>
        ''' A new Guid is made for every instance. The setter lets a stored identity replace it.
        ''' </summary>
        Private _guid As System.Guid = System.Guid.NewGuid

        ''' <summary>
        ''' Stored as Object and cast on read, so anything other than a PsychrometryData placed in
        ''' this field makes the property getter throw InvalidCastException. Nothing is returned as
        ''' Nothing.
        ''' </summary>
        Protected _PsychrometryData As Object

        Protected _Key As New TString() 'The Id property of the segment e.g. CoolingLosses0001
        Protected _Point As New TString 'The starting point of the segment e.g. A1
        Protected _ToPoint As New TString 'The end point of the segment e.g. B1
        Protected _Shape As New TString 'The shape of the segment e.g. line or circle or arc, etc
        Protected _Name As New TString 'The name of the segment e.g. Step 1, Step 2, Point A, Point B OA / ODB Point A, etc
        ''' <summary>
        ''' All numeric values default to 0, so a segment built with the default constructor reads
        ''' as 0 everywhere, not as missing.
        ''' </summary>
        Protected _TDBulb As New TDoubleU(0, CInt(Units.Temperature.CelsiusDegrees), "TDBulb")
        Protected _TWBulb As New TDoubleU(0, CInt(Units.Temperature.CelsiusDegrees), "TWBulb")
        Protected _RHumidity As New TDoubleU(0, CInt(Units.PerCent.Percent), "RH") 'Relative Humidity
        Protected _W As New TDoubleU(0, CInt(Units.AirAbsoluteHumidity.g_per_kg), "W")  'Humidity Ratio (Humidity Ratio measures the actual amount of water) as a percentage
        Protected _Enthalpy As New TDoubleU(0, CInt(Units.Enthalpy.kj_per_kg), "H")  'Enthalpy
        ''' <summary>
        ''' The extra "N2" argument gives ΔT a two-decimal number format that the other values don't
        ''' get.
        ''' </summary>
        Protected _DT As New TDoubleU(0, CInt(Units.TemperatureDifference.CelsiusDegrees), "ΔT", "N2") 'Temperature Difference (The differences between WBT and DBT, between two successive intervals)

#End Region

#Region "Constructors"
        ''' <summary>
        '''Default Constructor
        ''' </summary>
        Public Sub New()
            ' Leaves PsychrometryData as Nothing and every string empty. With no setters on the
            ' values, such a segment stays empty.
            MyBase.New()

        End Sub

        ''' <summary>
        ''' Constructor with name parameters
        ''' </summary>
        ''' <param name="psychrometrydata"></param>
        ''' <param name="key"></param>
        ''' <param name="point"></param>
        ''' <param name="toPoint"></param>
        ''' <param name="shape"></param>
        ''' <param name="name"></param>
        ''' <param name="tdbulb"></param>
        ''' <param name="w"></param>
        ''' <param name="twbulb"></param>
        ''' <param name="rhumidity"></param>
        ''' <param name="enthalpy"></param>
        ''' <param name="dt"></param>
        Public Sub New(psychrometrydata As PsychrometryData, key As String, point As String, toPoint As String, shape As String,
                        name As String, tdbulb As Double, w As Double, twbulb As Double, rhumidity As Double, enthalpy As Double, dt As Double)
            ' The parameter order is tdbulb, w, twbulb, not the field order. Positional callers
            ' must pass humidity ratio before wet-bulb temperature.
            MyBase.New()

            ' Goes through the property so the parent is kept in the Object field.
            Me.PsychrometryData = psychrometrydata

            Me._Key.Value = key
            Me._Point.Value = point
            Me._ToPoint.Value = toPoint
            Me._Shape.Value = shape
            Me._Name.Value = name
            Me._TDBulb.Value = tdbulb
            Me._TWBulb.Value = twbulb
            Me._RHumidity.Value = rhumidity
            Me._W.Value = w
            Me._Enthalpy.Value = enthalpy
            Me._DT.Value = dt
        End Sub
#End Region

#Region "Public Properties"

        ''' <summary>
        ''' The parent PsychometricData
        ''' </summary>
        Public Property PsychrometryData As PsychrometryData
            Get
                Return DirectCast(Me._PsychrometryData, PsychrometryData)
            End Get
            Set(value As PsychrometryData)
                Me._PsychrometryData = value
            End Set
        End Property

        ''' <summary>
        ''' Read-only, so the serialization key can only be given through the constructor.
        ''' </summary>
        Public ReadOnly Property key As String
            Get
                Return _Key.Value
            End Get
        End Property

        Public ReadOnly Property Point As String
            Get
                Return _Point.Value
            End Get
        End Property

        Public ReadOnly Property ToPoint As String
            Get
                Return _ToPoint.Value
            End Get
        End Property

        Public ReadOnly Property Shape As String
            Get
                Return _Shape.Value
            End Get
        End Property

        Public ReadOnly Property Name As String
            Get
                Return _Name.Value
            End Get
        End Property

        Public ReadOnly Property Tdbulb As Double
            Get
                Return _TDBulb.Value
            End Get
        End Property

        Public ReadOnly Property TWbulb As Double
            Get
                Return _TWBulb.Value
            End Get
        End Property

        Public ReadOnly Property W As Double
            Get
                Return _W.Value
            End Get
        End Property

        Public ReadOnly Property RHumidity As Double
            Get
                Return _RHumidity.Value
            End Get
        End Property

        Public ReadOnly Property Enthalpy As Double
            Get
                Return _Enthalpy.Value
            End Get
        End Property

        Public ReadOnly Property DT As Double
            Get
                Return _DT.Value
            End Get
        End Property

        ''' <summary>
        ''' This and PsychrometryData are the only members that can change after construction.
        ''' </summary>
        Public Property guid As System.Guid Implements ISerializable.Guid
            Get
                Return _guid
            End Get
            Set(Value As System.Guid)
                _guid = Value
            End Set
        End Property

#End Region

    End Class

End Namespace
