' Keeps the user's description texts grouped into categories in a user library file. On
' construction the file is copied from the supplied library for the build language if missing,
' loaded, then topped up with categories found only in the supplied library. ParseCategories
' builds the category tree and its descriptions from a dataset with Categories and Descriptions
' tables. Selector lookups compare CategorySelectors values directly with Category.ID, and
' SharedLib hands out one lazily created instance.
Imports VelmeMex.DataTypes
Imports VelmeMex.Models
Imports VelmeMex.Applications
Imports VelmeMex.TSystem.ComponentModel

Public Class Description
    Implements ISerializable

    ''' <summary>
    ''' Each new Description gets a fresh GUID, including copies made during synchronization.
    ''' </summary>
    Public Property guid As Guid = Guid.NewGuid Implements ISerializable.guid
    Dim _Category As New ObjectReference
    Dim _Text As New TString

    Public Property Category As Category
        Get
            Return _Category.Obj
        End Get
        Set(value As Category)
            _Category.Obj = value
        End Set
    End Property
    Public Property Text As String
        Get
            Return _Text.Value
        End Get
        Set(value As String)
            _Text.Value = value
        End Set
    End Property
End Class

Public Class Descriptions
    Inherits ObjectLibrary
    Enum CategorySelectors
        PanelTypes = 1
        LoadDescriptions = 2
        PanelNames = 3
        LoadTypes = 4
        Openings = 5
        ConstructionTypes = 6
        Rooms = 7
        Appliances = 8
        YDENotes = 9
        ''' <summary>Descriptions of the solar parts of an installation (PV arrays, strings, inverters, batteries).</summary>
        Solar = 10
    End Enum
    ''' <summary>
    ''' Builds a new list on each read; YDENotes is added only when the running application is the
    ''' YDE module.
    ''' </summary>
    Public Shared ReadOnly Property ElectricalCategories As List(Of CategorySelectors)
        Get
            Dim l As New List(Of CategorySelectors)
            l.Add(CategorySelectors.PanelTypes)
            l.Add(CategorySelectors.PanelNames)
            l.Add(CategorySelectors.LoadTypes)
            l.Add(CategorySelectors.LoadDescriptions)
            l.Add(CategorySelectors.Openings)
            l.Add(CategorySelectors.ConstructionTypes)
            l.Add(CategorySelectors.Rooms)
            l.Add(CategorySelectors.Appliances)
            l.Add(CategorySelectors.Solar)
            If Application.Current.Id = UserModuleId.YDE Then
                l.Add(CategorySelectors.YDENotes)
            End If
            Return l
        End Get
    End Property
    ''' <summary>
    ''' A subset of the electrical selectors without the panel, load and solar ones; YDENotes is
    ''' added on the same condition.
    ''' </summary>
    Public Shared ReadOnly Property HeatingCategories As List(Of CategorySelectors)
        Get
            Dim l As New List(Of CategorySelectors)
            l.Add(CategorySelectors.Openings)
            l.Add(CategorySelectors.ConstructionTypes)
            l.Add(CategorySelectors.Rooms)
            l.Add(CategorySelectors.Appliances)
            If Application.Current.Id = UserModuleId.YDE Then
                l.Add(CategorySelectors.YDENotes)
            End If
            Return l
        End Get
    End Property


    Dim _Categories As New TList(Of Category)
    Dim _Descriptions As New TList(Of Description)


    Public Sub New()

        MyBase.New(LibraryType.User)
        MyClass.Filename = System.IO.Path.Combine(MyClass.LibraryFolder(LibraryType.User), "descriptions.lib")
        If Not System.IO.File.Exists(MyClass.Filename) Then
            ' A first run seeds the user file with a copy of the supplied library for the build
            ' language, so Open below has a file to read.
            FileCopy(FileSystem.CombinePaths(MyClass.LibraryFolder(LibraryType.VelmeMex), String.Format("\descriptions_{0}.lib", Application.GetBuildLanguage)), MyClass.Filename)
        End If

        _Categories.Clear()
        _Descriptions.Clear()
        Open(Me)
        ' Runs after Open so the count comparison sees the categories just loaded.
        SyncronizeCategoriesWithVelmeMexLib()
    End Sub
    ''' <summary>
    ''' This constructor only reads the supplied library for SyncronizeCategoriesWithVelmeMexLib.
    ''' The User type is rejected, since the public constructor handles that file.
    ''' </summary>
    Private Sub New(ByVal type As LibraryType)
        MyBase.New(type)
        If type = LibraryType.User Then
            Throw New Exception("The allowed libtype for this constructor is only VelmeMex")
        End If
        MyClass.Filename = FileSystem.CombinePaths(MyClass.LibraryFolder(LibraryType.VelmeMex), String.Format("descriptions_{0}.lib", Application.GetBuildLanguage))
        _Categories.Clear()
        _Descriptions.Clear()
        Open(Me)

    End Sub

    Private Sub SyncronizeCategoriesWithVelmeMexLib()
        ' Loads the supplied library through the private constructor, which reads
        ' descriptions_{language}.lib and does not synchronize itself.
        Dim [lib] As New Descriptions(LibraryType.VelmeMex)

        ' Synchronization only happens when the supplied library has more categories: 10 supplied
        ' against 9 user categories proceeds, while equal counts return at once even if the IDs
        ' differ.
        If [lib].Categories.Count <= Me.Categories.Count Then
            Return
        End If
        For Each cat As Category In [lib].Categories
            ' Categories are matched by ID only; a user category with the same ID keeps its own
            ' name and descriptions.
            Dim mycat As Category = GetCategory(cat.ID)
            If mycat Is Nothing Then
                Dim newcat As New Category(cat.ID, cat.Name, cat.Name_English, cat.Icon)
                Me.Categories.Add(newcat)
                ' Only the text is copied; each copy points at the new category.
                For Each desc In [lib].GetDescriptions(cat)
                    Dim newdesc As New Description
                    newdesc.Category = newcat
                    newdesc.Text = desc.Text
                    Me._Descriptions.Add(newdesc)
                Next
            End If
        Next
        ' Saved even when no category turned out to be missing.
        Me.Save()


    End Sub


    Public ReadOnly Property Categories As ExtendedList(Of Category)
        Get
            Return _Categories
        End Get
    End Property
    Public Shared Function SharedLib() As Descriptions
        ' Created on first call and reused afterwards, so the constructor's file copy and
        ' synchronization run once per process.
        If _SharedLib Is Nothing Then
            _SharedLib = New Descriptions
        End If

        Return _SharedLib
    End Function
    Private Shared _SharedLib As Descriptions
    Public Function Category(ByVal ID As Integer) As Category
        For Each o As Category In Me.Categories
            If o.ID = ID Then Return o
        Next
        Return Nothing
    End Function
    Public Function Category(ByVal GUID As Guid) As Category
        For Each o As Category In Me.Categories
            If o.guid = GUID Then Return o
        Next
        Return Nothing
    End Function

    Public ReadOnly Property Descriptions As ExtendedList(Of Description)
        Get
            Return _Descriptions
        End Get
    End Property
    Public Function GetDescriptions(ByVal Category As Category) As ExtendedList(Of Description)
        Dim lst As New ExtendedList(Of Description)
        For Each d In Me._Descriptions
            ' Compares with Category.Equals rather than by ID, unlike the selector overload below.
            If d.Category.Equals(Category) Then
                lst.Add(d)
            End If
        Next
        Return lst
    End Function
    Public Function GetDescriptions(ByVal Selector As CategorySelectors) As ExtendedList(Of Description)
        Dim lst As New ExtendedList(Of Description)
        For Each d In Me._Descriptions
            If d.Category.ID = Selector Then
                lst.Add(d)
            End If
        Next
        Return lst
    End Function
    Public Function GetCategory(ByVal Selector As CategorySelectors) As Category
        For Each cat As Category In _Categories
            If cat.ID = Selector Then Return cat
        Next
        Return Nothing
    End Function
    Private Sub ParseCategories(ByVal ds As DataSet, Optional ByVal ParentCategory As Category = Nothing)
        ' -1 marks top-level categories; the filter compares ParentID as text, so a root category
        ' needs ParentID '-1'.
        Dim parent As Integer = -1
        If Not ParentCategory Is Nothing Then
            parent = ParentCategory.ID
        End If
        Dim dv As New DataView(ds.Tables("Categories"), " ParentID='" & parent & "'", "", DataViewRowState.CurrentRows)
        For Each drv As DataRowView In dv
            Dim cat As New Category
            cat.Name = drv("Name").ToString
            cat.ID = drv("ID")
            cat.Parent = ParentCategory
            ' For a category with ID 5 the filter is CategoryID='5'; its descriptions are added
            ' before the category itself.
            Dim dv1 As New DataView(ds.Tables("Descriptions"), " CategoryID='" & cat.ID.ToString & "'", "", DataViewRowState.CurrentRows)
            For Each drv1 As DataRowView In dv1
                Dim desc As New Description
                desc.Text = drv1("Descr").ToString
                desc.Category = cat
                Me._Descriptions.Add(desc)
            Next
            Me._Categories.Add(cat)
            ' Recursion goes depth-first, so a category is added before its children.
            Me.ParseCategories(ds, cat)
        Next
    End Sub

    ''' <summary>
    ''' Appends to the current lists without clearing them, so importing the same dataset twice
    ''' duplicates its categories and descriptions.
    ''' </summary>
    Public Sub ImportFromDataset(ds As DataSet)
        ParseCategories(ds)
    End Sub

    Protected Overrides Function HasDependencies() As Boolean
        ' Returns Nothing, which a Boolean function yields as False.
        Return Nothing
    End Function
    Protected Overrides Sub SaveDependenciesSchemaVersion()
        Return
    End Sub

    Protected Overrides Function UpdateDependenciesSchema(Optional ByRef errors As String = "") As Boolean
        Return True
    End Function
End Class
