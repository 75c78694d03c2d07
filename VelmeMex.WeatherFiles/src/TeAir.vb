' Ties a Location, a WallColor and a Month to a list of TeAirHourly rows. Each scalar is held in a
' DataTypes wrapper behind a typed property, and a per-instance GUID is exposed through
' ISerializable.guid.
Imports VelmeMex.Architectural
Imports VelmeMex.DataTypes

Public Class TeAir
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
#Region "Properties"
    ' #DATATYPES# Properties
    Private _Location As New ObjectReference
    ''' <summary>
    ''' WallColor is stored in a TInteger given Decimal.MinValue and Decimal.MaxValue where Month
    ''' gets 1 and 12. The WallColor accessor converts between the WallColor type and the wrapper's
    ''' Value on each read and write.
    ''' </summary>
    Private _WallColor As New TInteger(0, , , Decimal.MinValue, Decimal.MaxValue, , _
                                       "WALL_COLOR")
    Private _Month As New TInteger(1, , , 1, 12, , _
                              "MONTH")

    ' #REGION# Property Accessors      %PROP=DATATYPES
    '-------------------------------- Accessors --------------------------------

    Public Property Location As Location
        Get
            Return _Location.Obj
        End Get
        Set(ByVal value As Location)
            Me._Location.Obj = value
        End Set
    End Property
    Public Property WallColor As WallColor
        Get
            Return _WallColor.Value
        End Get
        Set(ByVal value As WallColor)
            Me._WallColor.Value = value
        End Set
    End Property
    Public Property Month As Integer
        Get
            Return _Month.Value
        End Get
        Set(ByVal value As Integer)
            Me._Month.Value = value
        End Set
    End Property


#End Region
    Public ReadOnly Property HourlyValues As IList(Of TeAirHourly)
        Get
            Return Me._HourlyValues
        End Get
    End Property

    Private _HourlyValues As New TList(Of TeAirHourly)

End Class
