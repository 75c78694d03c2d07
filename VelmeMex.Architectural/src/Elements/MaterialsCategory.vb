' Models materials categories as nodes in a tree: each category holds its children in
' SubCategories and points back to its owner through Parent. Scalar values live in typed wrapper
' fields, and the public properties read and write each wrapper's Value. Adding a child to
' SubCategories sets that child's Parent to this category, and removing it sets Parent to Nothing,
' so the back-link follows list membership.
Imports VelmeMex.DataTypes
Imports VelmeMex.TSystem.ComponentModel

Namespace Elements

  Public Class MaterialsCategory : Implements ISerializable

    Private _guid As Guid = Guid.NewGuid()
    Public Property guid As Guid Implements ISerializable.guid
      Get
        Return _guid
      End Get
      Set(value As Guid)
        _guid = value
      End Set
    End Property

#Region " Properties "

    Private _Parent As New ObjectReference
    ''' <summary>
    ''' Stored through an ObjectReference instead of a direct field. The SubCategories handlers keep
    ''' it in step with the list, but callers can still assign it directly.
    ''' </summary>
    Public Property Parent As MaterialsCategory
      Get
        Return _Parent.Obj
      End Get
      Set(value As MaterialsCategory)
        _Parent.Obj = value
      End Set
    End Property

    Private _ID As New TInteger(Increment:=1)
    Public Property ID As Integer
      Get
        Return _ID.Value
      End Get
      Set(value As Integer)
        _ID.Value = value
      End Set
    End Property

    Private _Name As New TString()
    Public Property Name As String
      Get
        Return _Name.Value
      End Get
      Set(value As String)
        _Name.Value = value
      End Set
    End Property

    Private _Name_English As New TString
    Public Property Name_English As String
      Get
        Return _Name_English.Value
      End Get
      Set(value As String)
        _Name_English.Value = value
      End Set
    End Property

    Private _AirFilmsCategory As New TBoolean(PropertyType:=SchemaInfo.PropType.List, Format:="YesNo")
    Public Property AirFilmsCategory As Boolean
      Get
        Return _AirFilmsCategory.Value
      End Get
      Set(value As Boolean)
        _AirFilmsCategory.Value = value
      End Set
    End Property

    Private _Icon As New TString
    Public Property Icon As String
      Get
        Return _Icon.Value
      End Get
      Set(value As String)
        _Icon.Value = value
      End Set
    End Property

    Public Property [Readonly] As Boolean

#End Region

    Public ReadOnly Property SubCategories As New TList(Of MaterialsCategory)


    ''' <summary>
    ''' Both constructors attach the two list handlers. A constructor that skipped them would leave
    ''' children added to SubCategories without a Parent.
    ''' </summary>
    Public Sub New()
      AddHandler SubCategories.AddedItem, AddressOf _SubCategories_AddedItem
      AddHandler SubCategories.RemovedItem, AddressOf _SubCategories_RemovedItem
    End Sub

    Public Sub New(id As Integer, name As String)
      Me.ID = id
      Me.Name = name
      AddHandler SubCategories.AddedItem, AddressOf _SubCategories_AddedItem
      AddHandler SubCategories.RemovedItem, AddressOf _SubCategories_RemovedItem
    End Sub


#Region " Handling changes "

    Private Sub _SubCategories_AddedItem(ByVal sender As IList(Of MaterialsCategory), ByVal category As MaterialsCategory)
      ' Runs for each added item: after A.SubCategories.Add(B), B.Parent returns A.
      category.Parent = Me
    End Sub

    Private Sub _SubCategories_RemovedItem(ByVal sender As IList(Of MaterialsCategory), ByVal category As MaterialsCategory)
      category.Parent = Nothing
    End Sub

#End Region


    ''' <summary>
    ''' Makes a category show its Name wherever ToString is used for display.
    ''' </summary>
    Public Overrides Function ToString() As String
      Return Name
    End Function

  End Class

End Namespace
