' Holds one building usage category: a name, an ID, four hc factors and four el factors picked by
' an index from 0 to 3, and the list of BuildingUsage objects that belong to it. The constructor
' hooks the list's AddedItem and RemovedItem events so that each usage's Category points back at
' the category holding it. Every value sits in a TInteger, TString or TDouble wrapper, and the
' public properties only pass its Value through.
Imports System.ComponentModel
Imports VelmeMex.DataTypes
Imports VelmeMex.TSystem.ComponentModel

Public Class BuildingUsageCategory
  Implements ISerializable

    ''' <summary>
    ''' Each new instance starts with a fresh Guid, which the guid property's setter can overwrite
    ''' to give the object a stored identity.
    ''' </summary>
    Private _guid As Guid = Guid.NewGuid
    Private _ID As New TInteger(1, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "", SchemaInfo.PropType.Optional_Normal)
    Private _Name As New TString("", True, "", "", "", SchemaInfo.PropType.Mandatory_Normal, "Name")
    ''' <summary>
    ''' F_BAC_hc indexes 0 to 3 map to these four fields in order, and the _el fields below use the
    ''' same layout for F_BAC_el.
    ''' </summary>
    Private _F_BAC_hc_0 As New TDouble(1, "fBAC,hc", "", Decimal.MinValue, Decimal.MaxValue, 1, "f_BAC_he_0", "", True, "", SchemaInfo.PropType.Optional_Normal)
    Private _F_BAC_hc_1 As New TDouble(1, "fBAC,hc", "", Decimal.MinValue, Decimal.MaxValue, 1, "f_BAC_he_1", "", True, "", SchemaInfo.PropType.Optional_Normal)
    Private _F_BAC_hc_2 As New TDouble(1, "fBAC,hc", "", Decimal.MinValue, Decimal.MaxValue, 1, "f_BAC_he_2", "", True, "", SchemaInfo.PropType.Optional_Normal)
    Private _F_BAC_hc_3 As New TDouble(1, "fBAC,hc", "", Decimal.MinValue, Decimal.MaxValue, 1, "f_BAC_he_3", "", True, "", SchemaInfo.PropType.Optional_Normal)
    Private _F_BAC_el_0 As New TDouble(1, "fBAC,el", "", Decimal.MinValue, Decimal.MaxValue, 1, "f_BAC_el_0", "", True, "", SchemaInfo.PropType.Optional_Normal)
    Private _F_BAC_el_1 As New TDouble(1, "fBAC,el", "", Decimal.MinValue, Decimal.MaxValue, 1, "f_BAC_el_1", "", True, "", SchemaInfo.PropType.Optional_Normal)
    Private _F_BAC_el_2 As New TDouble(1, "fBAC,el", "", Decimal.MinValue, Decimal.MaxValue, 1, "f_BAC_el_2", "", True, "", SchemaInfo.PropType.Optional_Normal)
    Private _F_BAC_el_3 As New TDouble(1, "fBAC,el", "", Decimal.MinValue, Decimal.MaxValue, 1, "f_BAC_el_3", "", True, "", SchemaInfo.PropType.Optional_Normal)
    ''' <summary>
    ''' Its events are hooked only in the parameterless constructor, so a constructor that skipped
    ''' Me.New would leave added usages without a Category back-reference.
    ''' </summary>
    Private _Usages As New TList(Of BuildingUsage)

    Public Property guid As Guid Implements ISerializable.guid
        Get
            Return _guid
        End Get
        Set(Value As Guid)
            _guid = Value
        End Set
    End Property

    ''' <summary>
    ''' To move a usage between categories, remove it from the old one first; a later removal would
    ''' set Category to Nothing even though the usage now sits in the new list.
    ''' </summary>
    Private Sub _Usages_AddedItem(sender As IList(Of BuildingUsage), item As BuildingUsage)
        item.Category = Me
    End Sub

    Private Sub _Usages_RemovedItem(sender As IList(Of BuildingUsage), item As BuildingUsage)
        item.Category = Nothing
    End Sub

    Public Property ID As Integer
        Get
            Return _ID.Value
        End Get
        Set(Value As Integer)
            _ID.Value = Value
        End Set
    End Property

    Public Sub New()
        AddHandler _Usages.AddedItem, AddressOf _Usages_AddedItem
        AddHandler _Usages.RemovedItem, AddressOf _Usages_RemovedItem
    End Sub

    Public Sub New(Name As String)
        ' Chaining to the parameterless constructor wires the list handlers before the name is
        ' set.
        Me.New
        Me.Name = Name
    End Sub

    Public Property Name As String
        Get
            Return _Name.Value
        End Get
        Set(value As String)
            _Name.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Default lets callers write cat(2) for cat.F_BAC_hc(2). Any catIndex outside 0 to 3, such as
    ''' -1 or 4, throws ArgumentOutOfRangeException on both read and write, so a bad index changes
    ''' nothing.
    ''' </summary>
    Default Public Property F_BAC_hc(catIndex As Integer) As Double
        Get
            Select Case catIndex
                Case 0
                    Return _F_BAC_hc_0.Value
                Case 1
                    Return _F_BAC_hc_1.Value
                Case 2
                    Return _F_BAC_hc_2.Value
                Case 3
                    Return _F_BAC_hc_3.Value
                Case Else
                    Throw New ArgumentOutOfRangeException("F_BAC_hc(catIndex): catIndex must be from 0 to 3")
            End Select
        End Get
        Set(Value As Double)
            Select Case catIndex
                Case 0
                    _F_BAC_hc_0.Value = Value
                Case 1
                    _F_BAC_hc_1.Value = Value
                Case 2
                    _F_BAC_hc_2.Value = Value
                Case 3
                    _F_BAC_hc_3.Value = Value
                Case Else
                    Throw New ArgumentOutOfRangeException("F_BAC_hc(catIndex): catIndex must be from 0 to 3")
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Uses the same 0 to 3 mapping over the _el fields but is not the default property, so it must
    ''' be named, as in cat.F_BAC_el(1) = 0.95.
    ''' </summary>
    Public Property F_BAC_el(catIndex As Integer) As Double
        Get
            Select Case catIndex
                Case 0
                    Return _F_BAC_el_0.Value
                Case 1
                    Return _F_BAC_el_1.Value
                Case 2
                    Return _F_BAC_el_2.Value
                Case 3
                    Return _F_BAC_el_3.Value
                Case Else
                    Throw New ArgumentOutOfRangeException("F_BAC_hc(catIndex): catIndex must be from 0 to 3")
            End Select
        End Get
        Set(Value As Double)
            Select Case catIndex
                Case 0
                    _F_BAC_el_0.Value = Value
                Case 1
                    _F_BAC_el_1.Value = Value
                Case 2
                    _F_BAC_el_2.Value = Value
                Case 3
                    _F_BAC_el_3.Value = Value
                Case Else
                    Throw New ArgumentOutOfRangeException("F_BAC_hc(catIndex): catIndex must be from 0 to 3")
            End Select
        End Set

    End Property

    ''' <summary>
    ''' Read-only, so the list instance that carries the hooked handlers is never replaced; usages
    ''' are added and removed on the returned list itself.
    ''' </summary>
    Public ReadOnly Property Usages As ExtendedList(Of BuildingUsage)
        Get
            Return _Usages
        End Get
    End Property

End Class
