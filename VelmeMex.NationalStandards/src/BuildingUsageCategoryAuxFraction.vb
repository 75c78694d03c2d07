' Pairs a BuildingUsageCategory reference with two doubles, F_aux_h and F_aux_c, each kept in a
' TDouble wrapper, plus a Guid for ISerializable.
Imports VelmeMex.DataTypes
Imports VelmeMex.TSystem.ComponentModel

Public Class BuildingUsageCategoryAuxFraction
  Implements ISerializable

    Private _guid As Guid = Guid.NewGuid
    ''' <summary>
    ''' The category is held through an ObjectReference rather than a direct field; UsageCategory
    ''' reads and writes its Obj, so the link is whatever object Obj currently holds.
    ''' </summary>
    Private _UsageCategory As New ObjectReference
    Private _F_aux_h As New TDouble(0, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "", SchemaInfo.PropType.Optional_Normal)
    Private _F_aux_c As New TDouble(0, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "", SchemaInfo.PropType.Optional_Normal)

    Public Property guid As Guid Implements ISerializable.guid
        Get
            Return _guid
        End Get
        Set(Value As Guid)
            _guid = Value
        End Set
    End Property

    Public Property UsageCategory As BuildingUsageCategory
        Get
            Return _UsageCategory.Obj
        End Get
        Set(Value As BuildingUsageCategory)
            _UsageCategory.Obj = Value
        End Set
    End Property
    
    Public Property F_aux_h As Double
        Get
            Return _F_aux_h.Value
        End Get
        Set(Value As Double)
            _F_aux_h.Value = Value
        End Set
    End Property

    Public Property F_aux_c As Double
        Get
            Return _F_aux_c.Value
        End Get
        Set(Value As Double)
            _F_aux_c.Value = Value
        End Set
    End Property

End Class
