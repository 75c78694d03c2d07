' Represents an assembly list of pipe accessories: PipeAccessoryAssemblyList owns a TList of
' PipeAccessoryAssemblyListDetail rows, and each row points back to its owner. List events keep
' that back-reference current: both list constructors subscribe to AddedItem and RemovedItem,
' which set or clear the row's PipeAccessoryAssembly. Each row also carries a table and a model,
' each held both as a guid string and as an object reference. Sizing, rotation and direction
' options sit in typed wrappers.
Imports VelmeMex.DataTypes
Imports VelmeMex.Reflection
Imports VelmeMex.Models

Namespace Products.ElementAccessories
Public Class PipeAccessoryAssemblyListDetail
    Implements ISerializable 
    Private _guid As Guid = Guid.NewGuid
    Public Property guid As Guid Implements ISerializable.guid
        Get
            Return _guid
        End Get
        Set(Value As System.Guid)
            _guid = Value
        End Set
    End Property
    Private _PipeAccessoryAssembly As New ObjectReference
    Public Property PipeAccessoryAssembly As PipeAccessoryAssemblyList
        Get
            Return _PipeAccessoryAssembly.Obj
        End Get
        Set(Value As PipeAccessoryAssemblyList)
            _PipeAccessoryAssembly.Obj = Value
        End Set
    End Property
    ''' <summary>
    ''' Description is declared here but exposed further down. Its getter reads the wrapper through
    ''' ToString, whereas its setter writes Value.
    ''' </summary>
    Private _Description As New TString("", True)
    ''' <summary>
    ''' The guid strings and the object references for Table and Model are stored independently.
    ''' Setting Table or Model does not update TableGuid or ModelGuid, or the reverse, so code that
    ''' changes one must also set the other to keep them matching.
    ''' </summary>
    Private _TableGuid As New TString("", True)
    Public Property TableGuid As String
        Get
            Return _TableGuid.Value
        End Get
        Set(value As String)
            _TableGuid.Value = value
        End Set
    End Property
    Private _Table As New ObjectReference
    Public Property Table As PipeAccessoryTable
        Get
            Return _Table.Obj
        End Get
        Set(Value As PipeAccessoryTable)
            _Table.Obj = Value
        End Set
    End Property
    Private _Model As New ObjectReference
    Private _ModelGuid As New TString("", True)
    Public Property ModelGuid As String
        Get
            Return _ModelGuid.Value
        End Get
        Set(value As String)
            _ModelGuid.Value = value
        End Set
    End Property
    Public Property Model As PipeAccessoryModel
        Get
            Return _Model.Obj
        End Get
        Set(Value As PipeAccessoryModel)
            _Model.Obj = Value
        End Set
    End Property

    Public Property Description As String
        Get
            Return _Description.ToString
        End Get
        Set(value As String)
            _Description.Value = value
        End Set
    End Property
    ''' <summary>
    ''' Sizing is stored in an integer wrapper seeded with 0. It is converted to Elements.Sizing on
    ''' read and assigned back into the wrapper on write.
    ''' </summary>
    Private _DetailSizing As New TInteger(0, , , , , , , "", True, "Cat_General")

    Public Property DetailSizing As Elements.Sizing
        Get
            Return _DetailSizing.Value
        End Get
        Set(Value As Elements.Sizing)
            _DetailSizing.Value = Value
        End Set
    End Property

    Private _RotationOnAxis As New TDouble(0, , "N1", , , 15D, , , , "Cat_General")
    Public Property RotationOnAxis As Double
        Get
            Return _RotationOnAxis.Value
        End Get
        Set(value As Double)
            _RotationOnAxis.Value = value
        End Set
    End Property
    Private _InvertDirection As New TBoolean(False,,,, "Cat_General")

    Public Property InvertDirection As Boolean
        Get
            Return _InvertDirection.Value
        End Get
        Set(value As Boolean)
            _InvertDirection.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Sets the back-reference directly without adding the row to Assembly.Details. The
    ''' parameterless constructor leaves it empty until the row is added to a list, whose AddedItem
    ''' handler fills it in.
    ''' </summary>
    Public Sub New(Assembly As PipeAccessoryAssemblyList)
        MyBase.New()
        _PipeAccessoryAssembly.Obj = Assembly
    End Sub
    Public Sub New()
        MyBase.New()
    End Sub

End Class
Public Class PipeAccessoryAssemblyList
    Implements ISerializable
    Implements IHasResources
    ''' <summary>
    ''' Each constructor must attach both handlers; otherwise rows added to Details get no
    ''' back-reference. _Details already exists at this point because VB runs field initialisers
    ''' right after MyBase.New, even though the field is declared lower in the class.
    ''' </summary>
    Public Sub New()
        MyBase.New
        AddHandler _Details.AddedItem, AddressOf _Details_AddedItem
        AddHandler _Details.RemovedItem, AddressOf _Details_RemovedItem
    End Sub
    Protected _guid As Guid = Guid.NewGuid
    Public Property guid As Guid Implements ISerializable.guid
        Get
            Return _guid
        End Get
        Set(Value As System.Guid)
            _guid = Value
        End Set
    End Property
    Public ReadOnly Property ResourceFile As String Implements IHasResources.ResourceFile
        Get
            Return "Elements.ConstructionType" 
        End Get
    End Property
    Private _Code As New TString("", True, , , "Cat_General")
    Protected _Name As New TString("", True, , , "Cat_General")
    Public Sub New(code As String, sname As String)
        MyBase.New
        Me.Code = code
        Me.Name = sname
        AddHandler _Details.AddedItem, AddressOf _Details_AddedItem
        AddHandler _Details.RemovedItem, AddressOf _Details_RemovedItem
    End Sub
    Private _Comments As New TString("", True, , , "Cat_General")
    Private _Category As New ObjectReference
    Public Property Category As Category
        Get
            Return _Category.Obj
        End Get
        Set(Value As Category)
            _Category.Obj = Value
        End Set
    End Property
    Public Property Code As String
        Get
            Return _Code.ToString
        End Get
        Set(Value As String)
            _Code.Value = Value
        End Set
    End Property

    Public Property Name As String
        Get
            Return _Name.ToString
        End Get
        Set(Value As String)
            _Name.Value = Value
        End Set
    End Property

    Public Property Comments() As String
        Get
            Return _Comments.Value
        End Get
        Set(ByVal Value As String)
            _Comments.Value = Value
        End Set
    End Property

    Private _Details As New TList(Of PipeAccessoryAssemblyListDetail)
    ''' <summary>
    ''' Returns the live list rather than a copy. Adding or removing through it raises the events
    ''' that keep each row's owner in step.
    ''' </summary>
    Public ReadOnly Property Details As TList(Of PipeAccessoryAssemblyListDetail)
        Get
            Return _Details
        End Get
    End Property
    ''' <summary>
    ''' Overwrites any previous owner, so a row added here points to this list even if it still sits
    ''' in another list.
    ''' </summary>
    Private Sub _Details_AddedItem(sender As System.Collections.Generic.IList(Of PipeAccessoryAssemblyListDetail), item As PipeAccessoryAssemblyListDetail)
        item.PipeAccessoryAssembly = Me
    End Sub

    ''' <summary>
    ''' Clears the owner unconditionally. If a row is added to list B before being removed from list
    ''' A, this handler runs last and leaves the row with no owner, so remove it first and then add
    ''' it.
    ''' </summary>
    Private Sub _Details_RemovedItem(sender As System.Collections.Generic.IList(Of PipeAccessoryAssemblyListDetail), item As PipeAccessoryAssemblyListDetail)
        item.PipeAccessoryAssembly = Nothing
    End Sub
End Class

End Namespace
