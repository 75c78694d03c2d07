' Groups a list of SHGFHourly rows under one Location and Month, each scalar stored in a DataTypes
' wrapper. Each instance is identified by its own GUID through ISerializable.guid.
Imports VelmeMex.DataTypes

Public Class SHGF
    Implements ISerializable

    Private _guid As Guid = Guid.NewGuid
    Public Property guid As Guid Implements ISerializable.guid
        Get
            Return _guid
        End Get
        Set(ByVal value As Guid)
            _guid = value
        End Set
    End Property

    Private _Location As New ObjectReference
    Public Property Location As Location
        Get
            Return _Location.Obj
        End Get
        Set(ByVal value As Location)
            Me._Location.Obj = value
        End Set
    End Property
    Private _Month As New TInteger(0, , , 1, 12, , "MONTH")
    Public Property Month As Integer
        Get
            Return _Month.Value
        End Get
        Set(ByVal value As Integer)
            Me._Month.Value = value
        End Set
    End Property

    ''' <summary>
    ''' There is no setter, so the list object itself cannot be swapped, but callers add, remove and
    ''' edit rows through the returned IList reference.
    ''' </summary>
    Public ReadOnly Property HourlyValues As IList(Of SHGFHourly)
        Get
            Return Me._HourlyValues
        End Get
    End Property
    Private _HourlyValues As New TList(Of SHGFHourly)

End Class
