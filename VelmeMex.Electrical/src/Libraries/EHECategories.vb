' Reads the EHE category tree from an XML library file beside the executing assembly and keeps it
' in one shared, lazily filled list. LoadList deserializes a "Categories" root into EHECategory
' objects and then points each subcategory back at its parent. List calls LoadList on first read,
' and GetWithId resolves a subcategory through that cached list.
Imports System.IO
Imports System.Reflection
Imports System.Xml.Serialization

Namespace Libraries
Public Class EHECategory

    Public Property Id As Integer
    Public Property Name As String
    Public Property RegularInspectionYears As Integer
    Public Property SubCategories As List(Of EHESubCategory)

    ''' <summary>
    ''' Stays Nothing until List is first read. After that it keeps the same instance, and calling
    ''' LoadList directly returns a fresh list without replacing it.
    ''' </summary>
    Private Shared _list As List(Of EHECategory)
    Public Shared ReadOnly Property List As List(Of EHECategory)
        Get
            If _list Is Nothing Then _list = LoadList()
            Return _list
        End Get
    End Property


    Public Shared Function LoadList() As List(Of EHECategory)
        ' The element name lets a root named "Categories" map onto List(Of EHECategory) instead of
        ' the serializer's default root name.
        Dim rootAttr As New XmlRootAttribute()
        rootAttr.ElementName = "Categories"
        rootAttr.IsNullable = True
        Dim serial As New XmlSerializer(GetType(List(Of EHECategory)), rootAttr)
        Dim reader As New StringReader(System.IO.File.ReadAllText(XmlFileName))
        Dim categories As List(Of EHECategory) = DirectCast(serial.Deserialize(reader), List(Of EHECategory))
        ' Sets the Category back-reference on each subcategory after deserialization, so callers
        ' can walk from a subcategory to its parent.
        categories.ForEach(Sub(c)
                               c.SubCategories.ForEach(Sub(sc)
                                                           sc.Category = c
                                                       End Sub)
                           End Sub)

        Return categories
    End Function

    Private Shared ReadOnly Property XmlFileName() As String
        Get
            Dim exeAssembly As Assembly = Assembly.GetExecutingAssembly()
            Dim pathDir As String = Path.GetDirectoryName(exeAssembly.Location)
            ' Resolves to <assembly folder>\libraries\EHECategories.lib, wherever the assembly is
            ' installed.
            Return Path.Combine(pathDir, "libraries", "EHECategories.lib")
        End Get
    End Property

    Public Shared Function GetWithId(categoryId As Integer, subCategoryId As Integer) As EHESubCategory
        ' Single throws unless exactly one category matches, and again unless exactly one of its
        ' subcategories matches. A missing or duplicated Id raises rather than returning Nothing.
        Return List.Single(Function(c) c.Id = categoryId).SubCategories.Single(Function(s) s.Id = subCategoryId)
    End Function
End Class

Public Class EHESubCategory
    Public Property Id As Integer
    Public Property Name As String
    Public Property CategoryId As Integer

    Public Property Category As EHECategory
End Class
End Namespace
