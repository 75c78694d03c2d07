Imports VelmeMex.DataTypes

''' <summary>
''' One-pipe circuit settings; each value sits in a typed wrapper and is read and written through
''' its Value.
''' </summary>
Public Class OnePipeSettings
    Implements ISerializable
#Region "Constructors"
    Public Sub New()
    End Sub
#End Region 'Constructors

#Region "ISerializable"
    ''' <summary>
    ''' Each new instance gets a fresh Guid; the setter replaces it, so two instances given the same
    ''' value look the same to anything that searches by guid.
    ''' </summary>
    Protected _guid As System.Guid = Guid.NewGuid

    ''' <summary>
    ''' Gets or sets the GUID of this SerializableSetting instance.
    ''' </summary>
    ''' <value>
    ''' Gets or sets the GUID of this SerializableSetting instance.
    ''' </value>
    ''' <returns>
    ''' Returns the GUID of this SerializableSetting instance.
    ''' </returns>
    ''' <remarks>
    ''' The property is used for searching, storage and other purposes.
    ''' </remarks>
    Public Property guid As Guid Implements DataTypes.ISerializable.guid
        Get
            Return _guid
        End Get
        Set(value As Guid)
            _guid = value
        End Set
    End Property

#End Region 'ISerializable

    Private _CircuitDPMax As New TDoubleU(4, UnitType.UT_PRESSDROP, "", "N2", 0, 1000, 0.5, "", "", True, "", SchemaInfo.PropType.Data, False, "")
    ''' <summary>
    ''' Reads and writes go straight through to the wrapper, so any limit or rounding it applies on
    ''' set also holds here.
    ''' </summary>
    Public Property CircuitDPMax As Double
        Get
            Return _CircuitDPMax.Value
        End Get
        Set(value As Double)
            _CircuitDPMax.Value = value
        End Set
    End Property
    Private _CircuitDT As New TDoubleU(10, UnitType.UT_DIFFTEMP, "", "N1", 0, 10000000000L, 0.1, "", "", True, "", SchemaInfo.PropType.Data, False, "")
    Public Property CircuitDT As Double
        Get
            Return _CircuitDT.Value
        End Get
        Set(value As Double)
            _CircuitDT.Value = value
        End Set
    End Property
    ''' <summary>
    ''' This value and Balance_Valve_KV use TDouble with no unit type, unlike the two TDoubleU
    ''' values above.
    ''' </summary>
    Private _Switch_Valve_KV As New TDouble(2, "", "N1", 0, 100, 0.1, "", "", True, "", SchemaInfo.PropType.Data, False, "")
    Public Property Switch_Valve_KV As Double
        Get
            Return _Switch_Valve_KV.Value
        End Get
        Set(value As Double)
            _Switch_Valve_KV.Value = value
        End Set
    End Property
    Private _Balance_Valve_KV As New TDouble(2, "", "N1", 0, 100, 0.1, "", "", True, "", SchemaInfo.PropType.Data, False, "")
    Public Property Balance_Valve_KV As Double
        Get
            Return _Balance_Valve_KV.Value
        End Get
        Set(value As Double)
            _Balance_Valve_KV.Value = value
        End Set
    End Property

End Class
