' Holds a heat exchanger's numeric data, each value kept in a TDoubleU or TDouble wrapper and
' exposed as a plain Double property that reads or writes the wrapper's Value. It also holds an
' inlet and an outlet ModelConnection and a Guid that serves as the ISerializable identity.
Option Explicit On
Option Infer Off

Imports VelmeMex.Piping
Imports VelmeMex.Piping.Products
Imports VelmeMex.DataTypes
Imports VelmeMex.DataTypes.SchemaInfo

Public Class HeatExchanger
	Implements ISerializable


#Region "Fields"
	''' <summary>
	''' Each new instance gets its own Guid unless the guid property overwrites it.
	''' </summary>
	Protected _guid As Guid = Guid.NewGuid
	''' <summary>
	''' Each TDoubleU starts at 0.0 with a numeric code and a label, and most also pass "N2".
	''' </summary>
	Private _CoilArea As New TDoubleU(0.0#, 2101, "A", "N2")
	Private _Power_Q As New TDoubleU(0.0#, 1901, "Q", "N2")
	Private _G As New TDoubleU(0.0#, 2401, "G", "N2")
	Private _Dp As New TDoubleU(0.0#, 701, "Δp", "N2")
	''' <summary>
	''' RR uses the plain TDouble, so it carries a label but no numeric code.
	''' </summary>
	Private _RR As New TDouble(0.0#, "RR")

	''' <summary>
	'''	Old Soft fields
	''' </summary>
	Private _G_CONTINUOUS As New TDoubleU(0.0#, 2401, "ΒΤ G")
	''' <summary>
	''' Shares the label "ΒΤ G" with _G_CONTINUOUS but has no numeric code.
	''' </summary>
	Private _G_10MIN As New TDouble(0.0#, "ΒΤ G")
#End Region

	''' <summary>
	''' 	Inlet λαιμός
	''' </summary>
	Private _Inlet As New ModelConnection(ModelConnection.Sides.Bottom, 150, 110, 15, 8, 1.0#, ModelConnection.TypeOfThread.Rounded)

	''' <summary>
	''' 	Outlet λαιμός
	''' </summary>
	Private _Outlet As New ModelConnection(ModelConnection.Sides.Bottom, 250.0#, 110, 15, 8, 1.0#, ModelConnection.TypeOfThread.Rounded)

	Public Property guid() As Guid Implements ISerializable.guid
		Get
			Return _guid
		End Get
		Set(ByVal Value As Guid)
			_guid = Value
		End Set
	End Property

	''' <summary>
	''' Setters change only Value, so each wrapper keeps the code and label set at construction.
	''' </summary>
	Public Property CoilArea() As Double
		Get
			Return _CoilArea.Value
		End Get
		Set(ByVal value As Double)
			_CoilArea.Value = value
		End Set
	End Property

	Public Property Power_Q() As Double
		Get
			Return _Power_Q.Value
		End Get
		Set(ByVal value As Double)
			_Power_Q.Value = value
		End Set
	End Property

	Public Property G() As Double
		Get
			Return _G.Value
		End Get
		Set(ByVal value As Double)
			_G.Value = value
		End Set
	End Property

	Public Property Dp() As Double
		Get
			Return _Dp.Value
		End Get
		Set(ByVal value As Double)
			_Dp.Value = value
		End Set
	End Property

	Public Property RR() As Double
		Get
			Return _RR.Value
		End Get
		Set(ByVal value As Double)
			_RR.Value = value
		End Set
	End Property

	Public Property G_CONTINUOUS() As Double
		Get
			Return _G_CONTINUOUS.Value
		End Get
		Set(ByVal value As Double)
			_G_CONTINUOUS.Value = value
		End Set
	End Property

	Public Property G_10MIN() As Double
		Get
			Return _G_10MIN.Value
		End Get
		Set(ByVal value As Double)
			_G_10MIN.Value = value
		End Set
	End Property

	''' <summary>
	''' The two default connections differ only in their second argument, 150 versus 250, and the
	''' setters replace the whole object.
	''' </summary>
	Public Property Inlet() As ModelConnection
		Get
			Return _Inlet
		End Get
		Set(ByVal value As ModelConnection)
			_Inlet = value
		End Set
	End Property

	Public Property Outlet() As ModelConnection
		Get
			Return _Outlet
		End Get
		Set(ByVal value As ModelConnection)
			_Outlet = value
		End Set
	End Property
End Class
