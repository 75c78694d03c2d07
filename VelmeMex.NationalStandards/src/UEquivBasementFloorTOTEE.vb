' Holds a fixed set of numeric values: a UFB value, a depth and ten more values, Dim2 through
' Dim30. Each value lives in a typed wrapper from VelmeMex.DataTypes and is exposed as a plain
' Double property that reads and writes the wrapper's Value. The class carries an identity Guid
' through ISerializable. No property depends on another, so they can be set in any order.
Imports VelmeMex.DataTypes

Public Class UEquivBasementFloorTOTEE
  Implements ISerializable
#Region " Fields "
	''' <summary>
	''' Every new instance gets a fresh Guid when it is constructed. The guid setter can overwrite
	''' it, so the identity is whatever value was last assigned.
	''' </summary>
	Private _guid As System.Guid = System.Guid.NewGuid
	''' <summary>
	''' UFB and DepthZ use TDoubleU, which takes an extra integer argument (1301 here and 801 for
	''' DepthZ) that the plain TDouble fields below do not take. The schema name passed here is
	''' "UFB".
	''' </summary>
	Private _UFB As TDoubleU = New TDoubleU(Nothing, 1301, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "UFB", "", True, "", VelmeMex.DataTypes.SchemaInfo.PropType.Fields, False, VelmeMex.DataTypes.SchemaInfo.Exceptions.NotVersionable + ", SingleLine")
	''' <summary>
	''' Its schema name is Depth_z, which differs from the property name DepthZ.
	''' </summary>
	Private _DepthZ As TDoubleU = New TDoubleU(Nothing, 801, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "Depth_z", "", True, "", VelmeMex.DataTypes.SchemaInfo.PropType.Fields, False, VelmeMex.DataTypes.SchemaInfo.Exceptions.NotVersionable + ", SingleLine")
	''' <summary>
	''' The Dim fields get schema names col0 to col9 in declaration order, so Dim2 maps to col0,
	''' Dim4 to col1 and Dim30 to col9. The number in a property name is not its column index.
	''' </summary>
	Private _Dim2 As TDouble = New TDouble(Nothing, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "col0", "", True, "", VelmeMex.DataTypes.SchemaInfo.PropType.Fields, False, VelmeMex.DataTypes.SchemaInfo.Exceptions.NotVersionable + ", SingleLine")
	Private _Dim4 As TDouble = New TDouble(Nothing, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "col1", "", True, "", VelmeMex.DataTypes.SchemaInfo.PropType.Fields, False, VelmeMex.DataTypes.SchemaInfo.Exceptions.NotVersionable + ", SingleLine")
	Private _Dim6 As TDouble = New TDouble(Nothing, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "col2", "", True, "", VelmeMex.DataTypes.SchemaInfo.PropType.Fields, False, VelmeMex.DataTypes.SchemaInfo.Exceptions.NotVersionable + ", SingleLine")
	Private _Dim8 As TDouble = New TDouble(Nothing, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "col3", "", True, "", VelmeMex.DataTypes.SchemaInfo.PropType.Fields, False, VelmeMex.DataTypes.SchemaInfo.Exceptions.NotVersionable + ", SingleLine")
	Private _Dim10 As TDouble = New TDouble(Nothing, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "col4", "", True, "", VelmeMex.DataTypes.SchemaInfo.PropType.Fields, False, VelmeMex.DataTypes.SchemaInfo.Exceptions.NotVersionable + ", SingleLine")
	Private _Dim14 As TDouble = New TDouble(Nothing, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "col5", "", True, "", VelmeMex.DataTypes.SchemaInfo.PropType.Fields, False, VelmeMex.DataTypes.SchemaInfo.Exceptions.NotVersionable + ", SingleLine")
	Private _Dim18 As TDouble = New TDouble(Nothing, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "col6", "", True, "", VelmeMex.DataTypes.SchemaInfo.PropType.Fields, False, VelmeMex.DataTypes.SchemaInfo.Exceptions.NotVersionable + ", SingleLine")
	Private _Dim22 As TDouble = New TDouble(Nothing, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "col7", "", True, "", VelmeMex.DataTypes.SchemaInfo.PropType.Fields, False, VelmeMex.DataTypes.SchemaInfo.Exceptions.NotVersionable + ", SingleLine")
	Private _Dim26 As TDouble = New TDouble(Nothing, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "col8", "", True, "", VelmeMex.DataTypes.SchemaInfo.PropType.Fields, False, VelmeMex.DataTypes.SchemaInfo.Exceptions.NotVersionable + ", SingleLine")
	''' <summary>
	''' The Dim suffixes go up by 2 through Dim10 and then by 4 (14, 18, 22, 26, 30), while the
	''' schema names stay consecutive.
	''' </summary>
	Private _Dim30 As TDouble = New TDouble(Nothing, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "col9", "", True, "", VelmeMex.DataTypes.SchemaInfo.PropType.Fields, False, VelmeMex.DataTypes.SchemaInfo.Exceptions.NotVersionable + ", SingleLine")
#End Region
#Region " Properties "
  ''' <summary>
  ''' This is the identity accessor that ISerializable requires. It returns and assigns the raw
  ''' field without any checks.
  ''' </summary>
  Public Property guid() As System.Guid Implements ISerializable.guid
    Get
      Return Me._guid
    End Get
    Set(ByVal Value As System.Guid)
      Me._guid = Value
    End Set
  End Property
  ''' <summary>
  ''' Each Double property is a pass-through to its wrapper's Value. Reads and writes go through
  ''' TDoubleU or TDouble, and the class keeps no separate copy of the value.
  ''' </summary>
  Public Property UFB() As Double
    Get
      Return Me._UFB.Value
    End Get
    Set(ByVal Value As Double)
      Me._UFB.Value = Value
    End Set
  End Property
  ''' <summary>
  ''' DepthZ reads and writes the Depth_z wrapper and does not affect UFB or any Dim value.
  ''' </summary>
  Public Property DepthZ() As Double
    Get
      Return Me._DepthZ.Value
    End Get
    Set(ByVal Value As Double)
      Me._DepthZ.Value = Value
    End Set
  End Property
  ''' <summary>
  ''' Dim2 is backed by the col0 wrapper, and each later Dim property uses the next column in order.
  ''' </summary>
  Public Property Dim2() As Double
    Get
      Return Me._Dim2.Value
    End Get
    Set(ByVal Value As Double)
      Me._Dim2.Value = Value
    End Set
  End Property
  Public Property Dim4() As Double
    Get
      Return Me._Dim4.Value
    End Get
    Set(ByVal Value As Double)
      Me._Dim4.Value = Value
    End Set
  End Property
  Public Property Dim6() As Double
    Get
      Return Me._Dim6.Value
    End Get
    Set(ByVal Value As Double)
      Me._Dim6.Value = Value
    End Set
  End Property
  Public Property Dim8() As Double
    Get
      Return Me._Dim8.Value
    End Get
    Set(ByVal Value As Double)
      Me._Dim8.Value = Value
    End Set
  End Property
  Public Property Dim10() As Double
    Get
      Return Me._Dim10.Value
    End Get
    Set(ByVal Value As Double)
      Me._Dim10.Value = Value
    End Set
  End Property
  Public Property Dim14() As Double
    Get
      Return Me._Dim14.Value
    End Get
    Set(ByVal Value As Double)
      Me._Dim14.Value = Value
    End Set
  End Property
  Public Property Dim18() As Double
    Get
      Return Me._Dim18.Value
    End Get
    Set(ByVal Value As Double)
      Me._Dim18.Value = Value
    End Set
  End Property
  Public Property Dim22() As Double
    Get
      Return Me._Dim22.Value
    End Get
    Set(ByVal Value As Double)
      Me._Dim22.Value = Value
    End Set
  End Property
  Public Property Dim26() As Double
    Get
      Return Me._Dim26.Value
    End Get
    Set(ByVal Value As Double)
      Me._Dim26.Value = Value
    End Set
  End Property
  ''' <summary>
  ''' Dim30 is the last value and is stored in the col9 wrapper.
  ''' </summary>
  Public Property Dim30() As Double
    Get
      Return Me._Dim30.Value
    End Get
    Set(ByVal Value As Double)
      Me._Dim30.Value = Value
    End Set
  End Property
#End Region

End Class
