' Holds air diffuser technical data in two serializable classes. AirDiffuserTechnicalDataRow
' stores one row of values: flow rate, total pressure drop, sound power level with an optional
' less-than or greater-than prefix, air velocity and three air throw distances. Each value sits in
' a unit-aware field and is exposed as a Double, with string forms for tables and a point for the
' chart. AirDiffuserTableGraphInfo holds that chart's size, axis limits and iso-acoustic curves.
' Both classes carry a guid for DataTypes.ISerializable, and each has UpdateViewUnits, which
' copies view units from a Units object into its unit-aware fields.
Imports VelmeMex.DataTypes
Imports VelmeMex.Geometry
Imports VelmeMex.Products
Imports VelmeMex.Products.SERIALIZATION

Namespace Products.Util

''' <summary>
''' Designa una fila de las asignaciones de unos difusores con sus datos técnicos. 
''' Los difusores se asocian a unas determinadas dimensiones, instalaciones, etc. Cada fila es la combianción de un difusor con unos datos, pero los mismos datos para distintos difusores. Y vice-versa. Es una combinación libre y múltiple.
''' Esto debe ser comparable a una AirDiffuserSelection (selección), que propone las unidades necesarias y una caracterización empírica para una recomendación salvaje.
''' </summary>
<Serializable()> _
Public Class AirDiffuserTechnicalDataRow
    Implements DataTypes.ISerializable


#Region " -> Ctors & Disposers "

    Sub New()

    End Sub

#End Region

#Region " -> Methods "

    ''' <summary>
    ''' The three throw distances all take the length unit, while guid and Prefix_LWA have no unit
    ''' to set.
    ''' </summary>
    Public Sub UpdateViewUnits(units As Units)

        _Q.ViewUnit = units.Unit_AirFlowRate
        _Dpt.ViewUnit = units.Unit_AirPressureDrop
        _LWA.ViewUnit = units.Unit_SoundPowerLevel
        _V.ViewUnit = units.Unit_Velocity
        _T_02.ViewUnit = units.Unit_Length
        _T_03.ViewUnit = units.Unit_Length
        _T_05.ViewUnit = units.Unit_Length

    End Sub

#End Region

#Region " -> Properties "

    ''' <summary>
    ''' Each new instance gets a fresh Guid, and the setter lets a caller replace it with another
    ''' identity.
    ''' </summary>
    Dim _guid As Guid = Guid.NewGuid
    Public Property guid() As Guid Implements DataTypes.ISerializable.guid
        Get
            Return Me._guid
        End Get
        Set(ByVal Value As Guid)
            Me._guid = Value
        End Set
    End Property

    ''' <summary>
    ''' Caudal de aire (m3/h).
    ''' </summary>
    Dim _Q As DataTypes.TDoubleU = New DataTypes.TDoubleU(0, 301, "Q", "N1")
    Public Property Q() As Double
        Get
            Return Me._Q.Value
        End Get
        Set(ByVal Value As Double)
            Me._Q.Value = Value
        End Set
    End Property

    ''' <summary>
    ''' Pérdida de presión (Pa).
    ''' </summary>
    Dim _Dpt As DataTypes.TDoubleU = New DataTypes.TDoubleU(0, 2801, "Δpt", "N1")
    Public Property Dpt() As Double
        Get
            Return Me._Dpt.Value
        End Get
        Set(ByVal Value As Double)
            Me._Dpt.Value = Value
        End Set
    End Property

    ''' <summary>
    ''' Nivel de potencia sonora NC.
    ''' </summary>
    Dim _LWA As DataTypes.TDoubleU = New DataTypes.TDoubleU(0, 9001, "Lwa", "N1")
    Public Property LWA() As Double
        Get
            Return Me._LWA.Value
        End Get
        Set(ByVal Value As Double)
            Me._LWA.Value = Value
        End Set
    End Property

    ''' <summary>
    ''' If LWA value is limited or not (ie: "&lt;53").
    ''' </summary>
    Dim _Prefix_LWA As New DataTypes.TInteger(0)
    ''' <summary>
    ''' The value is held in a TInteger field, so this property converts between SoundLevelPrefix
    ''' and that field's numeric value.
    ''' </summary>
    Public Property Prefix_LWA() As SoundLevelPrefix
        Get
            Return Me._Prefix_LWA.Value
        End Get
        Set(ByVal Value As SoundLevelPrefix)
            Me._Prefix_LWA.Value = Value
        End Set
    End Property

    Public ReadOnly Property LWAs() As String
        Get
            ' Only LessThan and GreaterThan add a sign, and N0 drops the decimals: with LessThan,
            ' an LWA of 52.6 shows "< 53", and any other prefix shows just "53".
            If Me.Prefix_LWA = SoundLevelPrefix.LessThan Then
                Return String.Format("< {0:N0}", Me.LWA)
            ElseIf Me.Prefix_LWA = SoundLevelPrefix.GreaterThan Then
                Return String.Format("> {0:N0}", Me.LWA)
            Else
                Return String.Format("{0:N0}", Me.LWA)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Velocidad del aire (m/sg).
    ''' </summary>
    Dim _V As DataTypes.TDoubleU = New DataTypes.TDoubleU(0, 501, "V", "N1")
    Public Property V() As Double
        Get
            Return Me._V.Value
        End Get
        Set(ByVal Value As Double)
            Me._V.Value = Value
        End Set
    End Property
    ReadOnly Property Vs() As String
        Get
            ' Zero is shown as "-" rather than "0.0", so a missing value and a true zero look the
            ' same; any other value shows one decimal, so 3.14 gives "3.1". T_02s, T_03s and T_05s
            ' follow the same rule.
            If Me.V = 0 Then Return "-"
            Return String.Format("{0:N1}", Me.V)
        End Get
    End Property

    ''' <summary>
    ''' Recorrido de aire medido sobre una velocidad de 0,2 m/s (m).
    ''' </summary>
    Dim _T_02 As DataTypes.TDoubleU = New DataTypes.TDoubleU(0, 801, "T,02", "N1")
    Public Property T_02() As Double
        Get
            Return Me._T_02.Value
        End Get
        Set(ByVal Value As Double)
            Me._T_02.Value = Value
        End Set
    End Property
    ReadOnly Property T_02s() As String
        Get
            If Me.T_02 = 0 Then Return "-"
            Return String.Format("{0:N1}", Me.T_02)
        End Get
    End Property

    ''' <summary>
    ''' Recorrido de aire medido sobre una velocidad de 0,3 m/s (m).
    ''' </summary>
    Dim _T_03 As DataTypes.TDoubleU = New DataTypes.TDoubleU(0, 801, "T,03", "N1")
    Public Property T_03() As Double
        Get
            Return Me._T_03.Value
        End Get
        Set(ByVal Value As Double)
            Me._T_03.Value = Value
        End Set
    End Property
    ReadOnly Property T_03s() As String
        Get
            If Me.T_03 = 0 Then Return "-"
            Return String.Format("{0:N1}", Me.T_03)
        End Get
    End Property

    ''' <summary>
    ''' Recorrido de aire medido sobre una velocidad de 0,5 m/s (m).
    ''' </summary>
    Dim _T_05 As DataTypes.TDoubleU = New DataTypes.TDoubleU(0, 801, "T,05", "N1")
    Public Property T_05() As Double
        Get
            Return Me._T_05.Value
        End Get
        Set(ByVal Value As Double)
            Me._T_05.Value = Value
        End Set
    End Property
    ReadOnly Property T_05s() As String
        Get
            If Me.T_05 = 0 Then Return "-"
            Return String.Format("{0:N1}", Me.T_05)
        End Get
    End Property

#End Region

#Region " -> Methods "

    Public Function ToChartPoint() As Geometry.Point

        ' Flow rate goes on X and pressure drop on Y, the two axes that AirDiffuserTableGraphInfo
        ' bounds with Qmin/Qmax and Dpmin/Dpmax; Z is 0.
        Dim chartPoint As New Geometry.Point(Q, Dpt, 0, -1, -1)

        Return chartPoint

    End Function

#End Region

End Class

''' <summary>
''' Holds the settings for the chart on which rows are plotted: its size (200 by 200 by default),
''' its flow-rate and pressure-drop axis limits (0.1 to 10 on both by default) and the iso-acoustic
''' curves.
''' </summary>
<Serializable()> Public Class AirDiffuserTableGraphInfo
    Implements DataTypes.ISerializable

#Region " -> Fields "

    Private _Height As New DataTypes.TDouble(200, , "", , , 10, "", "", True, "Cat_GraphParameters")
    Private _Width As New DataTypes.TDouble(200, , "", , , 10, "", "", True, "Cat_GraphParameters")
    ''' <summary>
    ''' The Xmin/Xmax and Ymin/Ymax labels tie these limits to the chart's horizontal and vertical
    ''' axes.
    ''' </summary>
    Private _Qmin As New DataTypes.TDoubleU(0.1, 302, , , , , 1, "Xmin", "", True, "Cat_GraphParameters")
    Private _Qmax As New DataTypes.TDoubleU(10, 302, , , , , 1, "Xmax", "", True, "Cat_GraphParameters")
    Private _Dpmin As New DataTypes.TDoubleU(0.1, 2801, , , , , 1, "Ymin", "", True, "Cat_GraphParameters")
    Private _Dpmax As New DataTypes.TDoubleU(10, 2801, , , , , 1, "Ymax", "", True, "Cat_GraphParameters")

    Private _IsoAcousticCurves As New DataTypes.TList(Of Products.IsoAcousticCurve)

    ''' <summary>
    ''' This field is Protected, unlike the others, so derived classes can read or set the identity
    ''' directly.
    ''' </summary>
    Protected _guid As Guid = Guid.NewGuid

#End Region

#Region " -> Ctors & Disposers "

    Sub New()

    End Sub

#End Region

#Region " -> Methods "

    ''' <summary>
    ''' Only the four axis limits carry units here; Width and Height are plain TDouble fields and
    ''' are left unchanged.
    ''' </summary>
    Public Sub UpdateViewUnits(units As Units)

        _Qmin.ViewUnit = units.Unit_AirFlowRate
        _Qmax.ViewUnit = units.Unit_AirFlowRate
        _Dpmin.ViewUnit = units.Unit_AirPressureDrop
        _Dpmax.ViewUnit = units.Unit_AirPressureDrop

    End Sub

#End Region

#Region " -> Properties "

    Property guid() As Guid Implements ISerializable.guid
        Get
            Return Me._guid
        End Get
        Set(ByVal Value As Guid)
            Me._guid = Value
        End Set
    End Property

    Public Property Qmin() As Double
        Get
            Return Me._Qmin.Value
        End Get
        Set(ByVal Value As Double)
            Me._Qmin.Value = Value
        End Set
    End Property
    Public Property Qmax() As Double
        Get
            Return Me._Qmax.Value
        End Get
        Set(ByVal Value As Double)
            Me._Qmax.Value = Value
        End Set
    End Property
    Public Property Dpmin() As Double
        Get
            Return Me._Dpmin.Value
        End Get
        Set(ByVal Value As Double)
            Me._Dpmin.Value = Value
        End Set
    End Property
    Public Property Dpmax() As Double
        Get
            Return Me._Dpmax.Value
        End Get
        Set(ByVal Value As Double)
            Me._Dpmax.Value = Value
        End Set
    End Property

    Public Property Width() As Double
        Get
            Return Me._Width.Value
        End Get
        Set(ByVal Value As Double)
            Me._Width.Value = Value
        End Set
    End Property
    Public Property Height() As Double
        Get
            Return Me._Height.Value
        End Get
        Set(ByVal Value As Double)
            Me._Height.Value = Value
        End Set
    End Property

    ''' <summary>
    ''' The setter replaces the whole list object rather than copying its items, so the caller's
    ''' list becomes this object's list.
    ''' </summary>
    Public Property IsoAcousticCurves() As DataTypes.TList(Of Products.IsoAcousticCurve)
        Get
            Return Me._IsoAcousticCurves
        End Get
        Set(ByVal Value As DataTypes.TList(Of Products.IsoAcousticCurve))
            Me._IsoAcousticCurves = Value
        End Set
    End Property


#End Region

End Class
End Namespace
