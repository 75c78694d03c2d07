Imports VelmeMex.DataTypes

''' <summary>
''' A named node of a category tree (library categories of descriptions, products and the like).
''' Each category keeps its sub-categories; adding a category to SubCategories makes this one its
''' Parent, also when a saved tree is read back.
''' </summary>
Public Class Category
    Implements ISerializable

    Protected _guid As Guid = Guid.NewGuid
    Protected _ID As New TInteger(0, , , , , 1)
    Protected _Name As New TString("", True, "", "", "Cat_GeneralData", SchemaInfo.PropType.Text, "")
    Protected _Name_English As New TString("", True, "", "", "Cat_GeneralData", SchemaInfo.PropType.Text, "")
    Protected _Icon As New TString("", True, "", "", "Cat_GeneralData", SchemaInfo.PropType.Text, "")
    Protected _SubCategories As New TList(Of Category)

    ''' <summary>
    ''' Not written with the category (its name has no leading "_"): the tree gives it back when
    ''' the parent's SubCategories are filled. A reference, as MaterialsCategory keeps its parent,
    ''' so that walks over the fields (Units.UpdateObjectViewUnits) do not climb back up the tree.
    ''' </summary>
    Private ReadOnly parentCategory As New ObjectReference

    Public Sub New()
        AddHandler _SubCategories.AddedItem, AddressOf SubCategories_AddedItem
        AddHandler _SubCategories.RemovedItem, AddressOf SubCategories_RemovedItem
    End Sub

    ''' <summary>
    ''' nameEng goes to Name_English; both optional texts default to an empty string.
    ''' </summary>
    Public Sub New(id As Integer, name As String, Optional nameEng As String = "", Optional icon As String = "")
        Me.New()
        Me.ID = id
        Me.Name = name
        Me.Name_English = nameEng
        Me.Icon = icon
    End Sub

    Public Property guid As Guid Implements ISerializable.guid
        Get
            Return _guid
        End Get
        Set(value As Guid)
            _guid = value
        End Set
    End Property

    Public Property ID As Integer
        Get
            Return _ID.Value
        End Get
        Set(value As Integer)
            _ID.Value = value
        End Set
    End Property

    Public Property Name As String
        Get
            Return _Name.Value
        End Get
        Set(value As String)
            _Name.Value = value
        End Set
    End Property

    Public Property Name_English As String
        Get
            Return _Name_English.Value
        End Get
        Set(value As String)
            _Name_English.Value = value
        End Set
    End Property

    ''' <summary>
    ''' The name or path of the image shown beside the category.
    ''' </summary>
    Public Property Icon As String
        Get
            Return _Icon.Value
        End Get
        Set(value As String)
            _Icon.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Nothing for a top-level category.
    ''' </summary>
    Public Property Parent As Category
        Get
            Return CType(parentCategory.Obj, Category)
        End Get
        Set(value As Category)
            parentCategory.Obj = value
        End Set
    End Property

    Public ReadOnly Property SubCategories As TList(Of Category)
        Get
            Return _SubCategories
        End Get
    End Property

    ''' <summary>
    ''' Every category below this one, depth first: each sub-category is followed by its own
    ''' sub-categories, so parents come before their children.
    ''' </summary>
    Public Function GetAllSubCategories() As TSystem.ComponentModel.ExtendedList(Of Category)
        Dim lst As New TSystem.ComponentModel.ExtendedList(Of Category)
        For Each cat As Category In _SubCategories
            lst.Add(cat)
            lst.AddRange(cat.GetAllSubCategories())
        Next
        Return lst
    End Function

    ''' <summary>
    ''' The chain of parents from the top-level category down to this one's parent, with this
    ''' category last when IncludeMyself is set.
    ''' </summary>
    Public Function GetParentCategoriesTopBottom(Optional IncludeMyself As Boolean = False) As List(Of Category)
        Dim theList As New List(Of Category)
        Dim p As Category = If(IncludeMyself, Me, Parent)
        While p IsNot Nothing
            theList.Insert(0, p)
            p = p.Parent
        End While
        Return theList
    End Function

    ''' <summary>
    ''' Whether category may be placed among this one's sub-categories: not this one itself, not one of this
    ''' one's parents (a category cannot go below itself or below its own sub-categories, which would
    ''' make a loop), and not one that is already directly below this one.
    ''' </summary>
    Public Function CanAddCategory(category As Category) As Boolean
        If category Is Nothing OrElse category Is Me Then Return False
        If GetParentCategoriesTopBottom(False).Contains(category) Then Return False
        Return Not _SubCategories.Contains(category)
    End Function

    Public Overrides Function ToString() As String
        Return Name
    End Function

    Private Sub SubCategories_AddedItem(sender As IList(Of Category), item As Category)
        If item IsNot Nothing Then item.Parent = Me
    End Sub

    Private Sub SubCategories_RemovedItem(sender As IList(Of Category), item As Category)
        If item IsNot Nothing AndAlso item.Parent Is Me Then item.Parent = Nothing
    End Sub

End Class
